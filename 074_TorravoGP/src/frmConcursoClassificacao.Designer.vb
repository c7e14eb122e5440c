<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcursoClassificacao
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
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
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.cboTipo = New SUControls.SUComboBox()
        Me.mskConcurso = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgClassificados = New SUControls.SUGrid()
        Me.mskCargo = New SUControls.SUMask()
        Me.mskFuncao = New SUControls.SUMask()
        Me.lblTipo = New SUControls.SULabel()
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgClassificados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(208, 48)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(156, 21)
        Me.cboTipo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 0
        '
        'mskConcurso
        '
        Me.mskConcurso.Alignment = SUControls.SUMaskAlignment.suAlignCenter
        Me.mskConcurso.Caption = "Número / Ano do Concurso:"
        Me.mskConcurso.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConcurso.HelpButton = True
        Me.mskConcurso.KeyPreview = True
        Me.mskConcurso.Location = New System.Drawing.Point(64, 79)
        Me.mskConcurso.Mask = "0000 / 0000"
        Me.mskConcurso.Name = "mskConcurso"
        Me.mskConcurso.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskConcurso.Size = New System.Drawing.Size(247, 20)
        Me.mskConcurso.TabIndex = 1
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
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(806, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'trgClassificados
        '
        Me.trgClassificados.AutoRedraw = True
        Me.trgClassificados.Editable = True
        Me.trgClassificados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgClassificados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgClassificados.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        Me.trgClassificados.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Classificação"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "######"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 13
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Class. Reserva Vaga"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "######"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Nota Final"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0.0000"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Número da Inscrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "###############"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 19
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Nome do Candidato"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn5.Length = 100
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 60
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "CPF"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "000\.000\.000\-00"
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 20
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "R.G."
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn7.Length = 14
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Tipo de Deficiência"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.HelpButton = True
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "###0"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 19
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn9.Header = "Descrição"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn9.Length = 30
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 30
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Observação"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn10.Length = 200
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 100
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Contratado"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem1.Data = "Não"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "Sim"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn11.VList.Add(SUGridVListItem1)
        SUGridColumn11.VList.Add(SUGridVListItem2)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 17
        SUGridColumn11.VListTranslate = True
        SUGridColumn11.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn11.Width = 10
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Homologado"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn12.Required = True
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem3.Data = "Não"
        SUGridVListItem3.Text = "Não"
        SUGridVListItem4.Data = "Sim"
        SUGridVListItem4.Text = "Sim"
        SUGridColumn12.VList.Add(SUGridVListItem3)
        SUGridColumn12.VList.Add(SUGridVListItem4)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 17
        SUGridColumn12.VListTranslate = True
        SUGridColumn12.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn12.Width = 12
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Deferido"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem5.Data = "Não"
        SUGridVListItem5.Text = "Não"
        SUGridVListItem6.Data = "Sim"
        SUGridVListItem6.Text = "Sim"
        SUGridColumn13.VList.Add(SUGridVListItem5)
        SUGridColumn13.VList.Add(SUGridVListItem6)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = 17
        SUGridColumn13.VListTranslate = True
        SUGridColumn13.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn13.Width = 10
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Convocado"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn14.Required = True
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem7.Data = "Não"
        SUGridVListItem7.Text = "Não"
        SUGridVListItem8.Data = "Sim"
        SUGridVListItem8.Text = "Sim"
        SUGridColumn14.VList.Add(SUGridVListItem7)
        SUGridColumn14.VList.Add(SUGridVListItem8)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = 17
        SUGridColumn14.VListTranslate = True
        SUGridColumn14.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn14.Width = 11
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Aprovado"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn15.Required = True
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem9.Data = "Não"
        SUGridVListItem9.Text = "Não"
        SUGridVListItem10.Data = "Sim"
        SUGridVListItem10.Text = "Sim"
        SUGridColumn15.VList.Add(SUGridVListItem9)
        SUGridColumn15.VList.Add(SUGridVListItem10)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = 17
        SUGridColumn15.VListTranslate = True
        SUGridColumn15.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn15.Width = 8
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Admitido"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn16.Required = True
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem11.Data = "Não"
        SUGridVListItem11.Text = "Não"
        SUGridVListItem12.Data = "Sim"
        SUGridVListItem12.Text = "Sim"
        SUGridColumn16.VList.Add(SUGridVListItem11)
        SUGridColumn16.VList.Add(SUGridVListItem12)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = 17
        SUGridColumn16.VListTranslate = True
        SUGridColumn16.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn16.Width = 8
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Data de Desistência"
        SUGridColumn17.HelpButton = True
        SUGridColumn17.Length = 10
        SUGridColumn17.Mask = "DD/MM/YYYY"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 19
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "Data Pedido Prorrogação Posse"
        SUGridColumn18.HelpButton = True
        SUGridColumn18.Length = 10
        SUGridColumn18.Mask = "DD/MM/YYYY"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 35
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Data Prevista Posse"
        SUGridColumn19.HelpButton = True
        SUGridColumn19.Length = 10
        SUGridColumn19.Mask = "DD/MM/YYYY"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 25
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Data Prevista Exercício"
        SUGridColumn20.HelpButton = True
        SUGridColumn20.Length = 10
        SUGridColumn20.Mask = "DD/MM/YYYY"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 33
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Data Pedido Prorrogação"
        SUGridColumn21.HelpButton = True
        SUGridColumn21.Length = 10
        SUGridColumn21.Mask = "DD/MM/YYYY"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 31
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "Data Prevista Exercício Prorrogado"
        SUGridColumn22.HelpButton = True
        SUGridColumn22.Length = 10
        SUGridColumn22.Mask = "DD/MM/YYYY"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 34
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Data Ocorrência Exercício"
        SUGridColumn23.HelpButton = True
        SUGridColumn23.Length = 10
        SUGridColumn23.Mask = "DD/MM/YYYY"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 35
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Índio"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem13.Data = "Não"
        SUGridVListItem13.Text = "Não"
        SUGridVListItem14.Data = "Sim"
        SUGridVListItem14.Text = "Sim"
        SUGridColumn24.VList.Add(SUGridVListItem13)
        SUGridColumn24.VList.Add(SUGridVListItem14)
        SUGridColumn24.VListDefault = 1
        SUGridColumn24.VListStyle = 17
        SUGridColumn24.VListTranslate = True
        SUGridColumn24.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn24.Width = 8
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Afrodescendente"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem15.Data = "Não"
        SUGridVListItem15.Text = "Não"
        SUGridVListItem16.Data = "Sim"
        SUGridVListItem16.Text = "Sim"
        SUGridColumn25.VList.Add(SUGridVListItem15)
        SUGridColumn25.VList.Add(SUGridVListItem16)
        SUGridColumn25.VListDefault = 1
        SUGridColumn25.VListStyle = 17
        SUGridColumn25.VListTranslate = True
        SUGridColumn25.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "Optante pela Cota Racial"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridVListItem17.Data = "Não"
        SUGridVListItem17.Text = "Não"
        SUGridVListItem18.Data = "Sim"
        SUGridVListItem18.Text = "Sim"
        SUGridColumn26.VList.Add(SUGridVListItem17)
        SUGridColumn26.VList.Add(SUGridVListItem18)
        SUGridColumn26.VListDefault = 1
        SUGridColumn26.VListStyle = 17
        SUGridColumn26.VListTranslate = True
        SUGridColumn26.VListType = SUControls.SUGridVListType.suVListString
        SUGridColumn26.Width = 24
        SUGridColumn26.ZeroIsValid = False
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
        SUGridLayout1.Columns.Add(SUGridColumn13)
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
        Me.trgClassificados.Layouts.Add(SUGridLayout1)
        Me.trgClassificados.LineInsertType = SUControls.SUGridLineInsertType.suInsertLast
        Me.trgClassificados.Location = New System.Drawing.Point(6, 168)
        Me.trgClassificados.Name = "trgClassificados"
        Me.trgClassificados.Size = New System.Drawing.Size(796, 250)
        Me.trgClassificados.Sorted = True
        Me.trgClassificados.TabIndex = 4
        '
        'mskCargo
        '
        Me.mskCargo.Alignment = SUControls.SUMaskAlignment.suAlignCenter
        Me.mskCargo.Caption = "Cargo:"
        Me.mskCargo.ConsiderNullAsZero = False
        Me.mskCargo.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskCargo.DescriptionLength = 30
        Me.mskCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCargo.HelpButton = True
        Me.mskCargo.KeyPreview = True
        Me.mskCargo.Location = New System.Drawing.Point(168, 107)
        Me.mskCargo.Mask = "####"
        Me.mskCargo.Name = "mskCargo"
        Me.mskCargo.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCargo.Size = New System.Drawing.Size(455, 20)
        Me.mskCargo.TabIndex = 2
        '
        'mskFuncao
        '
        Me.mskFuncao.Alignment = SUControls.SUMaskAlignment.suAlignCenter
        Me.mskFuncao.Caption = "Função:"
        Me.mskFuncao.ConsiderNullAsZero = False
        Me.mskFuncao.DescriptionLength = 30
        Me.mskFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFuncao.HelpButton = True
        Me.mskFuncao.KeyPreview = True
        Me.mskFuncao.Location = New System.Drawing.Point(160, 136)
        Me.mskFuncao.MaxLength = 6
        Me.mskFuncao.Name = "mskFuncao"
        Me.mskFuncao.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskFuncao.Size = New System.Drawing.Size(463, 20)
        Me.mskFuncao.TabIndex = 3
        '
        'lblTipo
        '
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(168, 53)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(35, 16)
        Me.lblTipo.TabIndex = 6
        Me.lblTipo.Text = "Tipo:"
        Me.lblTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConcursoClassificacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(806, 437)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.mskConcurso)
        Me.Controls.Add(Me.trgClassificados)
        Me.Controls.Add(Me.mskCargo)
        Me.Controls.Add(Me.mskFuncao)
        Me.Controls.Add(Me.lblTipo)
        Me.HelpContextID = 417000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(103, 86)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConcursoClassificacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Classificação"
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgClassificados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents mskConcurso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgClassificados As SUControls.SUGrid
    Public WithEvents mskCargo As SUControls.SUMask
    Public WithEvents mskFuncao As SUControls.SUMask
    Public WithEvents lblTipo As SUControls.SULabel
End Class
