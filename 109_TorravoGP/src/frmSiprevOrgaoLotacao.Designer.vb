<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevOrgaoLotacao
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
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSiprevOrgaoLotacao))
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim UltraGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEmpresa = New SUControls.SUGrid()
        Me.trgOrgao = New SUControls.SUGrid()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.optFilial = New SUControls.SUOptionButton()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.lblDsNivel = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEmpresa
        '
        Me.trgEmpresa.AutoRedraw = True
        Me.trgEmpresa.Editable = True
        Me.trgEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEmpresa.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.ugaRightTop
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.ugdtInteger
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código Órgão"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "############"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 11
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Poder"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem4.Data = "0"
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "1"
        SUGridVListItem5.Text = "Executivo"
        SUGridVListItem6.Data = "2"
        SUGridVListItem6.Text = "Legislativo"
        SUGridVListItem7.Data = "3"
        SUGridVListItem7.Text = "Judiciário"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Unidade Gestora"
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem8.Data = "0"
        SUGridVListItem8.Text = "Não"
        SUGridVListItem9.Data = "1"
        SUGridVListItem9.Text = "Sim"
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Nome do Representante Legal "
        SUGridColumn4.Length = 50
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 28
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Ato Legal"
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem10.Data = " "
        SUGridVListItem10.Picture = CType(resources.GetObject("SuGridVListItem10.Picture"), System.Drawing.Image)
        SUGridVListItem10.Text = ""
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VListStyle = 16
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.Width = 10
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Natureza Jurídica"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem11.Data = "0"
        SUGridVListItem11.Text = ""
        SUGridVListItem12.Data = "1"
        SUGridVListItem12.Text = "Administração Direta"
        SUGridVListItem13.Data = "2"
        SUGridVListItem13.Text = "Autarquia"
        SUGridVListItem14.Data = "3"
        SUGridVListItem14.Text = "Empresa Pública"
        SUGridVListItem15.Data = "4"
        SUGridVListItem15.Text = "Fundação"
        SUGridVListItem16.Data = "5"
        SUGridVListItem16.Text = "Órgão Social Autônomo"
        SUGridVListItem17.Data = "6"
        SUGridVListItem17.Text = "Sociedade de Economia Mista"
        SUGridVListItem18.Data = "99"
        SUGridVListItem18.Text = "Outros"
        SUGridColumn6.VList.Add(SUGridVListItem11)
        SUGridColumn6.VList.Add(SUGridVListItem12)
        SUGridColumn6.VList.Add(SUGridVListItem13)
        SUGridColumn6.VList.Add(SUGridVListItem14)
        SUGridColumn6.VList.Add(SUGridVListItem15)
        SUGridColumn6.VList.Add(SUGridVListItem16)
        SUGridColumn6.VList.Add(SUGridVListItem17)
        SUGridColumn6.VList.Add(SUGridVListItem18)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 17
        SUGridColumn6.VListTranslate = True
        SUGridColumn6.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn6.Width = 25
        SUGridColumn6.ZeroIsValid = False
        UltraGridLayout1.Columns.Add(SUGridColumn1)
        UltraGridLayout1.Columns.Add(SUGridColumn2)
        UltraGridLayout1.Columns.Add(SUGridColumn3)
        UltraGridLayout1.Columns.Add(SUGridColumn4)
        UltraGridLayout1.Columns.Add(SUGridColumn5)
        UltraGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgEmpresa.Layouts.Add(UltraGridLayout1)
        Me.trgEmpresa.LineInsertType = SUControls.SUGridLineInsertType.ugiltBottom
        Me.trgEmpresa.Location = New System.Drawing.Point(8, 176)
        Me.trgEmpresa.Name = "trgEmpresa"
        Me.trgEmpresa.RemoveEmptyRowOnExit = True
        Me.trgEmpresa.Size = New System.Drawing.Size(708, 52)
        Me.trgEmpresa.TabIndex = 8
        Me.trgEmpresa.Visible = False
        '
        'trgOrgao
        '
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.Editable = True
        Me.trgOrgao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn7.Header = "Lotação"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn7.Length = 30
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem19.Data = "A"
        SUGridVListItem19.Text = "A"
        SUGridColumn7.VList.Add(SUGridVListItem19)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 29
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn8.Header = "Nome"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 40
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn9.Header = "Sigla"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn9.Length = 40
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 40
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.ugaRightTop
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.ugdtInteger
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Código Órgão"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.ugaRightTop
        SUGridColumn10.LeaveIfEmpty = True
        SUGridColumn10.LeaveIfZero = True
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "############"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem20.Data = "N"
        SUGridVListItem20.Text = "N"
        SUGridVListItem21.Data = "O"
        SUGridVListItem21.Text = "O"
        SUGridVListItem22.Data = "S"
        SUGridVListItem22.Text = "S"
        SUGridColumn10.VList.Add(SUGridVListItem20)
        SUGridColumn10.VList.Add(SUGridVListItem21)
        SUGridColumn10.VList.Add(SUGridVListItem22)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 11
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Poder"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem23.Data = "0"
        SUGridVListItem23.Text = ""
        SUGridVListItem24.Data = "1"
        SUGridVListItem24.Text = "Executivo"
        SUGridVListItem25.Data = "2"
        SUGridVListItem25.Text = "Legislativo"
        SUGridVListItem26.Data = "3"
        SUGridVListItem26.Text = "Judiciário"
        SUGridColumn11.VList.Add(SUGridVListItem23)
        SUGridColumn11.VList.Add(SUGridVListItem24)
        SUGridColumn11.VList.Add(SUGridVListItem25)
        SUGridColumn11.VList.Add(SUGridVListItem26)
        SUGridColumn11.VListStyle = 17
        SUGridColumn11.VListTranslate = True
        SUGridColumn11.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Unidade Gestora"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn12.Mask = "&&&&&"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem27.Data = "0"
        SUGridVListItem27.Text = "Não"
        SUGridVListItem28.Data = "1"
        SUGridVListItem28.Text = "Sim"
        SUGridColumn12.VList.Add(SUGridVListItem27)
        SUGridColumn12.VList.Add(SUGridVListItem28)
        SUGridColumn12.VListStyle = 17
        SUGridColumn12.VListTranslate = True
        SUGridColumn12.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Nome do Representante Legal "
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn13.Length = 50
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 28
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Ato Legal"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem29.Data = " "
        SUGridVListItem29.Picture = CType(resources.GetObject("SuGridVListItem29.Picture"), System.Drawing.Image)
        SUGridVListItem29.Text = ""
        SUGridColumn14.VList.Add(SUGridVListItem29)
        SUGridColumn14.VListStyle = 16
        SUGridColumn14.VListTranslate = True
        SUGridColumn14.Width = 10
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Natureza Jurídica"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.ugaLeftTop
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.ugsbFont
        SUGridVListItem30.Data = "0"
        SUGridVListItem30.Text = ""
        SUGridVListItem31.Data = "1"
        SUGridVListItem31.Text = "Administração Direta"
        SUGridVListItem32.Data = "2"
        SUGridVListItem32.Text = "Autarquia"
        SUGridVListItem33.Data = "4"
        SUGridVListItem33.Text = "Empresa Pública"
        SUGridVListItem34.Data = "5"
        SUGridVListItem34.Text = "Fundação"
        SUGridVListItem35.Data = "6"
        SUGridVListItem35.Text = "Órgão Social Autônomo"
        SUGridVListItem36.Data = "99"
        SUGridVListItem36.Text = "Empresa de Economia Mista"
        SUGridColumn15.VList.Add(SUGridVListItem30)
        SUGridColumn15.VList.Add(SUGridVListItem31)
        SUGridColumn15.VList.Add(SUGridVListItem32)
        SUGridColumn15.VList.Add(SUGridVListItem33)
        SUGridColumn15.VList.Add(SUGridVListItem34)
        SUGridColumn15.VList.Add(SUGridVListItem35)
        SUGridColumn15.VList.Add(SUGridVListItem36)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = 17
        SUGridColumn15.VListTranslate = True
        SUGridColumn15.VListType = SUControls.SUGridVListType.ugvltAsItemData
        SUGridColumn15.Width = 25
        SUGridColumn15.ZeroIsValid = False
        UltraGridLayout2.Columns.Add(SUGridColumn7)
        UltraGridLayout2.Columns.Add(SUGridColumn8)
        UltraGridLayout2.Columns.Add(SUGridColumn9)
        UltraGridLayout2.Columns.Add(SUGridColumn10)
        UltraGridLayout2.Columns.Add(SUGridColumn11)
        UltraGridLayout2.Columns.Add(SUGridColumn12)
        UltraGridLayout2.Columns.Add(SUGridColumn13)
        UltraGridLayout2.Columns.Add(SUGridColumn14)
        UltraGridLayout2.Columns.Add(SUGridColumn15)
        Me.trgOrgao.Layouts.Add(UltraGridLayout2)
        Me.trgOrgao.LineInsertType = SUControls.SUGridLineInsertType.ugiltBottom
        Me.trgOrgao.Location = New System.Drawing.Point(8, 174)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.RemoveEmptyRowOnExit = True
        Me.trgOrgao.Size = New System.Drawing.Size(746, 160)
        Me.trgOrgao.TabIndex = 4
        Me.trgOrgao.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdOrgao)
        Me.Frame1.Controls.Add(Me.mskCdNivel)
        Me.Frame1.Controls.Add(Me.optFilial)
        Me.Frame1.Controls.Add(Me.optEmpresa)
        Me.Frame1.Controls.Add(Me.lblDsNivel)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(185, 46)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(378, 122)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Orgão por:"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Código do Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.ugmdtInteger
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(212, 19)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.misbRight
        Me.mskcdOrgao.Size = New System.Drawing.Size(119, 20)
        Me.mskcdOrgao.TabIndex = 1
        Me.mskcdOrgao.Visible = False
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.ugmdtInteger
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(27, 89)
        Me.mskCdNivel.Mask = "##"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.misbRight
        Me.mskCdNivel.Size = New System.Drawing.Size(80, 20)
        Me.mskCdNivel.TabIndex = 3
        Me.mskCdNivel.Visible = False
        '
        'optFilial
        '
        Me.optFilial.BackColor = System.Drawing.SystemColors.Control
        Me.optFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFilial.Location = New System.Drawing.Point(10, 60)
        Me.optFilial.Name = "optFilial"
        Me.optFilial.Size = New System.Drawing.Size(119, 19)
        Me.optFilial.TabIndex = 2
        Me.optFilial.TabStop = True
        Me.optFilial.Text = "L&otação"
        Me.optFilial.UseVisualStyleBackColor = False
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(8, 25)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(86, 18)
        Me.optEmpresa.TabIndex = 0
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'lblDsNivel
        '
        Me.lblDsNivel.BackColor = System.Drawing.Color.White
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(110, 90)
        Me.lblDsNivel.Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(256, 18)
        Me.lblDsNivel.TabIndex = 6
        Me.lblDsNivel.Visible = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(783, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmSiprevOrgaoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(783, 344)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEmpresa)
        Me.Controls.Add(Me.trgOrgao)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 249000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(75, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevOrgaoLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Órgão por Lotação"
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgEmpresa As SUControls.SUGrid
    Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents optFilial As SUControls.SUOptionButton
    Public WithEvents optEmpresa As SUControls.SUOptionButton
    Public WithEvents lblDsNivel As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
