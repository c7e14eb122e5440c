<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActRppsVerbas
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
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn58 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn59 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn60 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn61 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn62 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem38 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem39 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn63 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn64 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn65 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem40 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem41 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem42 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn66 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem43 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem44 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem45 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn67 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem46 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem47 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem48 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton19 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton20 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrSalServA = New SUControls.SUGrid()
        Me.frContribuicaoE = New SUControls.SUFrame()
        Me.tgrContribuicaoE = New SUControls.SUGrid()
        Me.frContribuicaoS = New SUControls.SUFrame()
        Me.tgrContribuicaoS = New SUControls.SUGrid()
        Me.frSalarioT = New SUControls.SUFrame()
        Me.tgrSalarioT = New SUControls.SUGrid()
        Me.frSalarioC = New SUControls.SUFrame()
        Me.tgrSalarioC = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.PicTabs = New VBLibrary.VB6TabStrip()
        Me.PicTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.PicTabs_TabPage3 = New System.Windows.Forms.TabPage()
        CType(Me.tgrSalServA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frContribuicaoE.SuspendLayout()
        CType(Me.tgrContribuicaoE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frContribuicaoS.SuspendLayout()
        CType(Me.tgrContribuicaoS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frSalarioT.SuspendLayout()
        CType(Me.tgrSalarioT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frSalarioC.SuspendLayout()
        CType(Me.tgrSalarioC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tgrSalServA
        '
        Me.tgrSalServA.AutoRedraw = True
        Me.tgrSalServA.Editable = True
        Me.tgrSalServA.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSalServA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSalServA.HelpContextID = 243004
        Me.tgrSalServA.InsertEmptyRowOnEnter = True
        Me.tgrSalServA.KeyPreview = True
        SUGridColumn43.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn43.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn43.Editable = True
        SUGridColumn43.Field = "cdVerba"
        SUGridColumn43.Header = "Verba"
        SUGridColumn43.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn43.HelpContextID = 558300
        SUGridColumn43.LeaveIfEmpty = True
        SUGridColumn43.LeaveIfZero = True
        SUGridColumn43.Length = 0
        SUGridColumn43.Mask = "###0"
        SUGridColumn43.Required = True
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn43.ValidateWithClick = True
        SUGridColumn43.VListStyle = CType(0, Short)
        SUGridColumn43.Width = 10
        SUGridColumn43.ZeroIsValid = True
        SUGridColumn44.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn44.Field = "dsVerba"
        SUGridColumn44.Header = "Descrição"
        SUGridColumn44.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn44.Length = 0
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn44.VListStyle = CType(0, Short)
        SUGridColumn44.Width = 30
        SUGridColumn44.ZeroIsValid = False
        SUGridColumn45.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn45.Editable = True
        SUGridColumn45.Header = "Operação"
        SUGridColumn45.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn45.HelpContextID = 558310
        SUGridColumn45.Length = 1
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = " "
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "-"
        SUGridVListItem5.Text = "-"
        SUGridVListItem6.Data = "+"
        SUGridVListItem6.Text = "+"
        SUGridColumn45.VList.Add(SUGridVListItem4)
        SUGridColumn45.VList.Add(SUGridVListItem5)
        SUGridColumn45.VList.Add(SUGridVListItem6)
        SUGridColumn45.VListDefault = CType(1, Short)
        SUGridColumn45.VListStyle = CType(17, Short)
        SUGridColumn45.VListTranslate = True
        SUGridColumn45.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn45.Width = 8
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn46.Editable = True
        SUGridColumn46.Header = "Valor Mensal/Integral"
        SUGridColumn46.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn46.HelpContextID = 558320
        SUGridColumn46.Length = 0
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = " "
        SUGridVListItem7.Text = ""
        SUGridVListItem8.Data = "I"
        SUGridVListItem8.Text = "Integral"
        SUGridVListItem9.Data = "M"
        SUGridVListItem9.Text = "Mensal"
        SUGridColumn46.VList.Add(SUGridVListItem7)
        SUGridColumn46.VList.Add(SUGridVListItem8)
        SUGridColumn46.VList.Add(SUGridVListItem9)
        SUGridColumn46.VListStyle = CType(17, Short)
        SUGridColumn46.VListTranslate = True
        SUGridColumn46.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn46.Width = 21
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn47.Editable = True
        SUGridColumn47.Header = "Tipo de Cálculo "
        SUGridColumn47.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn47.HelpContextID = 558330
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem10.Data = " "
        SUGridVListItem10.Text = ""
        SUGridVListItem11.Data = "D"
        SUGridVListItem11.Text = "13º Salário"
        SUGridVListItem12.Data = "F"
        SUGridVListItem12.Text = "Folha"
        SUGridColumn47.VList.Add(SUGridVListItem10)
        SUGridColumn47.VList.Add(SUGridVListItem11)
        SUGridColumn47.VList.Add(SUGridVListItem12)
        SUGridColumn47.VListStyle = CType(17, Short)
        SUGridColumn47.VListTranslate = True
        SUGridColumn47.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn47.Width = 20
        SUGridColumn47.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn43)
        SUGridLayout4.Columns.Add(SUGridColumn44)
        SUGridLayout4.Columns.Add(SUGridColumn45)
        SUGridLayout4.Columns.Add(SUGridColumn46)
        SUGridLayout4.Columns.Add(SUGridColumn47)
        Me.tgrSalServA.Layouts.Add(SUGridLayout4)
        Me.tgrSalServA.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrSalServA.Location = New System.Drawing.Point(560, 320)
        Me.tgrSalServA.Name = "tgrSalServA"
        Me.tgrSalServA.Size = New System.Drawing.Size(541, 232)
        Me.tgrSalServA.TabIndex = 5
        '
        'frContribuicaoE
        '
        Me.frContribuicaoE.BackColor = System.Drawing.SystemColors.Control
        Me.frContribuicaoE.Controls.Add(Me.tgrContribuicaoE)
        Me.frContribuicaoE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frContribuicaoE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frContribuicaoE.Location = New System.Drawing.Point(304, 116)
        Me.frContribuicaoE.Name = "frContribuicaoE"
        Me.frContribuicaoE.Size = New System.Drawing.Size(569, 133)
        Me.frContribuicaoE.TabIndex = 3
        Me.frContribuicaoE.TabStop = False
        Me.frContribuicaoE.Text = "Contribuição do Ente"
        '
        'tgrContribuicaoE
        '
        Me.tgrContribuicaoE.AutoRedraw = True
        Me.tgrContribuicaoE.Editable = True
        Me.tgrContribuicaoE.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrContribuicaoE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrContribuicaoE.HelpContextID = 243004
        Me.tgrContribuicaoE.InsertEmptyRowOnEnter = True
        Me.tgrContribuicaoE.KeyPreview = True
        SUGridColumn48.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn48.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn48.Editable = True
        SUGridColumn48.Field = "cdVerba"
        SUGridColumn48.Header = "Verba"
        SUGridColumn48.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn48.HelpContextID = 558200
        SUGridColumn48.LeaveIfEmpty = True
        SUGridColumn48.LeaveIfZero = True
        SUGridColumn48.Length = 0
        SUGridColumn48.Mask = "###0"
        SUGridColumn48.Required = True
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn48.ValidateWithClick = True
        SUGridColumn48.VListStyle = CType(0, Short)
        SUGridColumn48.Width = 10
        SUGridColumn48.ZeroIsValid = True
        SUGridColumn49.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn49.Field = "dsVerba"
        SUGridColumn49.Header = "Descrição"
        SUGridColumn49.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn49.Length = 0
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn49.VListStyle = CType(0, Short)
        SUGridColumn49.Width = 30
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn50.Editable = True
        SUGridColumn50.Header = "Operação"
        SUGridColumn50.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn50.HelpContextID = 558210
        SUGridColumn50.Length = 1
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem13.Data = " "
        SUGridVListItem13.Text = ""
        SUGridVListItem14.Data = "-"
        SUGridVListItem14.Text = "-"
        SUGridVListItem15.Data = "+"
        SUGridVListItem15.Text = "+"
        SUGridColumn50.VList.Add(SUGridVListItem13)
        SUGridColumn50.VList.Add(SUGridVListItem14)
        SUGridColumn50.VList.Add(SUGridVListItem15)
        SUGridColumn50.VListDefault = CType(1, Short)
        SUGridColumn50.VListStyle = CType(17, Short)
        SUGridColumn50.VListTranslate = True
        SUGridColumn50.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn50.Width = 8
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn51.Editable = True
        SUGridColumn51.Header = "Valor Mensal/Integral"
        SUGridColumn51.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn51.HelpContextID = 558220
        SUGridColumn51.Length = 0
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem16.Data = " "
        SUGridVListItem16.Text = ""
        SUGridVListItem17.Data = "I"
        SUGridVListItem17.Text = "Integral"
        SUGridVListItem18.Data = "M"
        SUGridVListItem18.Text = "Mensal"
        SUGridColumn51.VList.Add(SUGridVListItem16)
        SUGridColumn51.VList.Add(SUGridVListItem17)
        SUGridColumn51.VList.Add(SUGridVListItem18)
        SUGridColumn51.VListStyle = CType(17, Short)
        SUGridColumn51.VListTranslate = True
        SUGridColumn51.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn51.Width = 21
        SUGridColumn51.ZeroIsValid = False
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn52.Editable = True
        SUGridColumn52.Header = "Tipo de Cálculo "
        SUGridColumn52.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn52.HelpContextID = 558230
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem19.Data = " "
        SUGridVListItem19.Text = ""
        SUGridVListItem20.Data = "D"
        SUGridVListItem20.Text = "13º Salário"
        SUGridVListItem21.Data = "F"
        SUGridVListItem21.Text = "Folha"
        SUGridColumn52.VList.Add(SUGridVListItem19)
        SUGridColumn52.VList.Add(SUGridVListItem20)
        SUGridColumn52.VList.Add(SUGridVListItem21)
        SUGridColumn52.VListStyle = CType(17, Short)
        SUGridColumn52.VListTranslate = True
        SUGridColumn52.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn52.Width = 20
        SUGridColumn52.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn48)
        SUGridLayout5.Columns.Add(SUGridColumn49)
        SUGridLayout5.Columns.Add(SUGridColumn50)
        SUGridLayout5.Columns.Add(SUGridColumn51)
        SUGridLayout5.Columns.Add(SUGridColumn52)
        Me.tgrContribuicaoE.Layouts.Add(SUGridLayout5)
        Me.tgrContribuicaoE.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrContribuicaoE.Location = New System.Drawing.Point(12, 16)
        Me.tgrContribuicaoE.Name = "tgrContribuicaoE"
        Me.tgrContribuicaoE.Size = New System.Drawing.Size(545, 106)
        Me.tgrContribuicaoE.TabIndex = 3
        '
        'frContribuicaoS
        '
        Me.frContribuicaoS.BackColor = System.Drawing.SystemColors.Control
        Me.frContribuicaoS.Controls.Add(Me.tgrContribuicaoS)
        Me.frContribuicaoS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frContribuicaoS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frContribuicaoS.Location = New System.Drawing.Point(160, 204)
        Me.frContribuicaoS.Name = "frContribuicaoS"
        Me.frContribuicaoS.Size = New System.Drawing.Size(569, 133)
        Me.frContribuicaoS.TabIndex = 4
        Me.frContribuicaoS.TabStop = False
        Me.frContribuicaoS.Text = "Contribuição do Servidor"
        '
        'tgrContribuicaoS
        '
        Me.tgrContribuicaoS.AutoRedraw = True
        Me.tgrContribuicaoS.Editable = True
        Me.tgrContribuicaoS.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrContribuicaoS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrContribuicaoS.HelpContextID = 243004
        Me.tgrContribuicaoS.InsertEmptyRowOnEnter = True
        Me.tgrContribuicaoS.KeyPreview = True
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn53.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn53.Editable = True
        SUGridColumn53.Field = "cdVerba"
        SUGridColumn53.Header = "Verba"
        SUGridColumn53.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn53.HelpContextID = 558240
        SUGridColumn53.LeaveIfEmpty = True
        SUGridColumn53.LeaveIfZero = True
        SUGridColumn53.Length = 0
        SUGridColumn53.Mask = "###0"
        SUGridColumn53.Required = True
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn53.ValidateWithClick = True
        SUGridColumn53.VListStyle = CType(0, Short)
        SUGridColumn53.Width = 10
        SUGridColumn53.ZeroIsValid = True
        SUGridColumn54.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn54.Field = "dsVerba"
        SUGridColumn54.Header = "Descrição"
        SUGridColumn54.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn54.Length = 0
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn54.VListStyle = CType(0, Short)
        SUGridColumn54.Width = 30
        SUGridColumn54.ZeroIsValid = False
        SUGridColumn55.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn55.Editable = True
        SUGridColumn55.Header = "Operação"
        SUGridColumn55.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn55.HelpContextID = 558250
        SUGridColumn55.Length = 1
        SUGridColumn55.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem22.Data = " "
        SUGridVListItem22.Text = ""
        SUGridVListItem23.Data = "-"
        SUGridVListItem23.Text = "-"
        SUGridVListItem24.Data = "+"
        SUGridVListItem24.Text = "+"
        SUGridColumn55.VList.Add(SUGridVListItem22)
        SUGridColumn55.VList.Add(SUGridVListItem23)
        SUGridColumn55.VList.Add(SUGridVListItem24)
        SUGridColumn55.VListStyle = CType(17, Short)
        SUGridColumn55.VListTranslate = True
        SUGridColumn55.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn55.Width = 8
        SUGridColumn55.ZeroIsValid = False
        SUGridColumn56.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn56.Editable = True
        SUGridColumn56.Header = "Valor Mensal Integral"
        SUGridColumn56.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn56.HelpContextID = 558260
        SUGridColumn56.Length = 0
        SUGridColumn56.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem25.Data = " "
        SUGridVListItem25.Text = ""
        SUGridVListItem26.Data = "I"
        SUGridVListItem26.Text = "Integral"
        SUGridVListItem27.Data = "M"
        SUGridVListItem27.Text = "Mensal"
        SUGridColumn56.VList.Add(SUGridVListItem25)
        SUGridColumn56.VList.Add(SUGridVListItem26)
        SUGridColumn56.VList.Add(SUGridVListItem27)
        SUGridColumn56.VListStyle = CType(17, Short)
        SUGridColumn56.VListTranslate = True
        SUGridColumn56.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn56.Width = 21
        SUGridColumn56.ZeroIsValid = False
        SUGridColumn57.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn57.Editable = True
        SUGridColumn57.Header = "Tipo de Cálculo "
        SUGridColumn57.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn57.HelpContextID = 558270
        SUGridColumn57.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem28.Data = " "
        SUGridVListItem28.Text = ""
        SUGridVListItem29.Data = "D"
        SUGridVListItem29.Text = "13º Salário"
        SUGridVListItem30.Data = "F"
        SUGridVListItem30.Text = "Folha"
        SUGridColumn57.VList.Add(SUGridVListItem28)
        SUGridColumn57.VList.Add(SUGridVListItem29)
        SUGridColumn57.VList.Add(SUGridVListItem30)
        SUGridColumn57.VListStyle = CType(17, Short)
        SUGridColumn57.VListTranslate = True
        SUGridColumn57.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn57.Width = 20
        SUGridColumn57.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn53)
        SUGridLayout6.Columns.Add(SUGridColumn54)
        SUGridLayout6.Columns.Add(SUGridColumn55)
        SUGridLayout6.Columns.Add(SUGridColumn56)
        SUGridLayout6.Columns.Add(SUGridColumn57)
        Me.tgrContribuicaoS.Layouts.Add(SUGridLayout6)
        Me.tgrContribuicaoS.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrContribuicaoS.Location = New System.Drawing.Point(12, 16)
        Me.tgrContribuicaoS.Name = "tgrContribuicaoS"
        Me.tgrContribuicaoS.Size = New System.Drawing.Size(545, 106)
        Me.tgrContribuicaoS.TabIndex = 4
        '
        'frSalarioT
        '
        Me.frSalarioT.BackColor = System.Drawing.SystemColors.Control
        Me.frSalarioT.Controls.Add(Me.tgrSalarioT)
        Me.frSalarioT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frSalarioT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frSalarioT.Location = New System.Drawing.Point(16, 204)
        Me.frSalarioT.Name = "frSalarioT"
        Me.frSalarioT.Size = New System.Drawing.Size(569, 133)
        Me.frSalarioT.TabIndex = 2
        Me.frSalarioT.TabStop = False
        Me.frSalarioT.Text = "Salário Total"
        '
        'tgrSalarioT
        '
        Me.tgrSalarioT.AutoRedraw = True
        Me.tgrSalarioT.Editable = True
        Me.tgrSalarioT.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSalarioT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSalarioT.HelpContextID = 243004
        Me.tgrSalarioT.InsertEmptyRowOnEnter = True
        Me.tgrSalarioT.KeyPreview = True
        SUGridColumn58.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn58.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn58.Editable = True
        SUGridColumn58.Field = "cdVerba"
        SUGridColumn58.Header = "Verba"
        SUGridColumn58.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn58.HelpContextID = 558140
        SUGridColumn58.LeaveIfEmpty = True
        SUGridColumn58.LeaveIfZero = True
        SUGridColumn58.Length = 0
        SUGridColumn58.Mask = "###0"
        SUGridColumn58.Required = True
        SUGridColumn58.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn58.ValidateWithClick = True
        SUGridColumn58.VListStyle = CType(0, Short)
        SUGridColumn58.Width = 10
        SUGridColumn58.ZeroIsValid = True
        SUGridColumn59.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn59.Field = "dsVerba"
        SUGridColumn59.Header = "Descrição"
        SUGridColumn59.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn59.Length = 0
        SUGridColumn59.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn59.VListStyle = CType(0, Short)
        SUGridColumn59.Width = 30
        SUGridColumn59.ZeroIsValid = False
        SUGridColumn60.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn60.Editable = True
        SUGridColumn60.Header = "Operação"
        SUGridColumn60.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn60.HelpContextID = 558150
        SUGridColumn60.Length = 1
        SUGridColumn60.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem31.Data = " "
        SUGridVListItem31.Text = ""
        SUGridVListItem32.Data = "-"
        SUGridVListItem32.Text = "-"
        SUGridVListItem33.Data = "+"
        SUGridVListItem33.Text = "+"
        SUGridColumn60.VList.Add(SUGridVListItem31)
        SUGridColumn60.VList.Add(SUGridVListItem32)
        SUGridColumn60.VList.Add(SUGridVListItem33)
        SUGridColumn60.VListDefault = CType(1, Short)
        SUGridColumn60.VListStyle = CType(17, Short)
        SUGridColumn60.VListTranslate = True
        SUGridColumn60.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn60.Width = 8
        SUGridColumn60.ZeroIsValid = False
        SUGridColumn61.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn61.Editable = True
        SUGridColumn61.Header = "Valor Mensal/Integral"
        SUGridColumn61.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn61.HelpContextID = 558160
        SUGridColumn61.Length = 0
        SUGridColumn61.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem34.Data = " "
        SUGridVListItem34.Text = ""
        SUGridVListItem35.Data = "I"
        SUGridVListItem35.Text = "Integral"
        SUGridVListItem36.Data = "M"
        SUGridVListItem36.Text = "Mensal"
        SUGridColumn61.VList.Add(SUGridVListItem34)
        SUGridColumn61.VList.Add(SUGridVListItem35)
        SUGridColumn61.VList.Add(SUGridVListItem36)
        SUGridColumn61.VListStyle = CType(17, Short)
        SUGridColumn61.VListTranslate = True
        SUGridColumn61.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn61.Width = 21
        SUGridColumn61.ZeroIsValid = False
        SUGridColumn62.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn62.Editable = True
        SUGridColumn62.Header = "Tipo de Cálculo "
        SUGridColumn62.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn62.HelpContextID = 558170
        SUGridColumn62.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem37.Data = " "
        SUGridVListItem37.Text = ""
        SUGridVListItem38.Data = "D"
        SUGridVListItem38.Text = "13º Salário"
        SUGridVListItem39.Data = "F"
        SUGridVListItem39.Text = "Folha"
        SUGridColumn62.VList.Add(SUGridVListItem37)
        SUGridColumn62.VList.Add(SUGridVListItem38)
        SUGridColumn62.VList.Add(SUGridVListItem39)
        SUGridColumn62.VListStyle = CType(17, Short)
        SUGridColumn62.VListTranslate = True
        SUGridColumn62.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn62.Width = 20
        SUGridColumn62.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn58)
        SUGridLayout7.Columns.Add(SUGridColumn59)
        SUGridLayout7.Columns.Add(SUGridColumn60)
        SUGridLayout7.Columns.Add(SUGridColumn61)
        SUGridLayout7.Columns.Add(SUGridColumn62)
        Me.tgrSalarioT.Layouts.Add(SUGridLayout7)
        Me.tgrSalarioT.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrSalarioT.Location = New System.Drawing.Point(12, 16)
        Me.tgrSalarioT.Name = "tgrSalarioT"
        Me.tgrSalarioT.Size = New System.Drawing.Size(545, 106)
        Me.tgrSalarioT.TabIndex = 2
        '
        'frSalarioC
        '
        Me.frSalarioC.BackColor = System.Drawing.SystemColors.Control
        Me.frSalarioC.Controls.Add(Me.tgrSalarioC)
        Me.frSalarioC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frSalarioC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frSalarioC.Location = New System.Drawing.Point(16, 68)
        Me.frSalarioC.Name = "frSalarioC"
        Me.frSalarioC.Size = New System.Drawing.Size(569, 133)
        Me.frSalarioC.TabIndex = 1
        Me.frSalarioC.TabStop = False
        Me.frSalarioC.Text = "Salário de Contribuição"
        '
        'tgrSalarioC
        '
        Me.tgrSalarioC.AutoRedraw = True
        Me.tgrSalarioC.Editable = True
        Me.tgrSalarioC.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSalarioC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSalarioC.HelpContextID = 243004
        Me.tgrSalarioC.InsertEmptyRowOnEnter = True
        Me.tgrSalarioC.KeyPreview = True
        SUGridColumn63.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn63.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn63.Editable = True
        SUGridColumn63.Field = "cdVerba"
        SUGridColumn63.Header = "Verba"
        SUGridColumn63.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn63.HelpContextID = 558100
        SUGridColumn63.LeaveIfEmpty = True
        SUGridColumn63.LeaveIfZero = True
        SUGridColumn63.Length = 0
        SUGridColumn63.Mask = "###0"
        SUGridColumn63.Required = True
        SUGridColumn63.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn63.ValidateWithClick = True
        SUGridColumn63.VListStyle = CType(0, Short)
        SUGridColumn63.Width = 10
        SUGridColumn63.ZeroIsValid = True
        SUGridColumn64.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn64.Field = "dsVerba"
        SUGridColumn64.Header = "Descrição"
        SUGridColumn64.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn64.Length = 0
        SUGridColumn64.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn64.VListStyle = CType(0, Short)
        SUGridColumn64.Width = 30
        SUGridColumn64.ZeroIsValid = False
        SUGridColumn65.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn65.Editable = True
        SUGridColumn65.Header = "Operação"
        SUGridColumn65.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn65.HelpContextID = 558110
        SUGridColumn65.Length = 1
        SUGridColumn65.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem40.Data = " "
        SUGridVListItem40.Text = ""
        SUGridVListItem41.Data = "-"
        SUGridVListItem41.Text = "-"
        SUGridVListItem42.Data = "+"
        SUGridVListItem42.Text = "+"
        SUGridColumn65.VList.Add(SUGridVListItem40)
        SUGridColumn65.VList.Add(SUGridVListItem41)
        SUGridColumn65.VList.Add(SUGridVListItem42)
        SUGridColumn65.VListDefault = CType(1, Short)
        SUGridColumn65.VListStyle = CType(17, Short)
        SUGridColumn65.VListTranslate = True
        SUGridColumn65.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn65.Width = 8
        SUGridColumn65.ZeroIsValid = False
        SUGridColumn66.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn66.Editable = True
        SUGridColumn66.Header = "Valor Mensal/Integral"
        SUGridColumn66.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn66.HelpContextID = 558120
        SUGridColumn66.Length = 0
        SUGridColumn66.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem43.Data = " "
        SUGridVListItem43.Text = ""
        SUGridVListItem44.Data = "I"
        SUGridVListItem44.Text = "Integral"
        SUGridVListItem45.Data = "M"
        SUGridVListItem45.Text = "Mensal"
        SUGridColumn66.VList.Add(SUGridVListItem43)
        SUGridColumn66.VList.Add(SUGridVListItem44)
        SUGridColumn66.VList.Add(SUGridVListItem45)
        SUGridColumn66.VListStyle = CType(17, Short)
        SUGridColumn66.VListTranslate = True
        SUGridColumn66.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn66.Width = 20
        SUGridColumn66.ZeroIsValid = False
        SUGridColumn67.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn67.Editable = True
        SUGridColumn67.Header = "Tipo de Cálculo "
        SUGridColumn67.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn67.HelpContextID = 558130
        SUGridColumn67.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem46.Data = " "
        SUGridVListItem46.Text = ""
        SUGridVListItem47.Data = "D"
        SUGridVListItem47.Text = "13º Salário"
        SUGridVListItem48.Data = "F"
        SUGridVListItem48.Text = "Folha"
        SUGridColumn67.VList.Add(SUGridVListItem46)
        SUGridColumn67.VList.Add(SUGridVListItem47)
        SUGridColumn67.VList.Add(SUGridVListItem48)
        SUGridColumn67.VListStyle = CType(17, Short)
        SUGridColumn67.VListTranslate = True
        SUGridColumn67.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn67.Width = 20
        SUGridColumn67.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn63)
        SUGridLayout8.Columns.Add(SUGridColumn64)
        SUGridLayout8.Columns.Add(SUGridColumn65)
        SUGridLayout8.Columns.Add(SUGridColumn66)
        SUGridLayout8.Columns.Add(SUGridColumn67)
        Me.tgrSalarioC.Layouts.Add(SUGridLayout8)
        Me.tgrSalarioC.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.tgrSalarioC.Location = New System.Drawing.Point(12, 16)
        Me.tgrSalarioC.Name = "tgrSalarioC"
        Me.tgrSalarioC.Size = New System.Drawing.Size(545, 106)
        Me.tgrSalarioC.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton19.AccessKey = "G"
        SUButtonBarButton19.Default = True
        SUButtonBarButton19.Enabled = False
        SUButtonBarButton19.Text = "Grava"
        SUButtonBarButton20.AccessKey = "E"
        SUButtonBarButton20.CausesValidation = False
        SUButtonBarButton20.Default = True
        SUButtonBarButton20.Enabled = False
        SUButtonBarButton20.Text = "Exclui"
        SUButtonBarButton21.AccessKey = "L"
        SUButtonBarButton21.CausesValidation = False
        SUButtonBarButton21.Default = True
        SUButtonBarButton21.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton19)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton20)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton21)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(603, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'PicTabs
        '
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage1)
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage2)
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage3)
        Me.PicTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs.Location = New System.Drawing.Point(8, 48)
        Me.PicTabs.Name = "PicTabs"
        Me.PicTabs.SelectedIndex = 0
        Me.PicTabs.ShowToolTips = True
        Me.PicTabs.Size = New System.Drawing.Size(587, 297)
        Me.PicTabs.TabIndex = 0
        '
        'PicTabs_TabPage1
        '
        Me.PicTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage1.Name = "PicTabs_TabPage1"
        Me.PicTabs_TabPage1.Size = New System.Drawing.Size(579, 271)
        Me.PicTabs_TabPage1.TabIndex = 0
        Me.PicTabs_TabPage1.Text = "Salário"
        '
        'PicTabs_TabPage2
        '
        Me.PicTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage2.Name = "PicTabs_TabPage2"
        Me.PicTabs_TabPage2.Size = New System.Drawing.Size(579, 271)
        Me.PicTabs_TabPage2.TabIndex = 1
        Me.PicTabs_TabPage2.Text = "Contribuição"
        '
        'PicTabs_TabPage3
        '
        Me.PicTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage3.Name = "PicTabs_TabPage3"
        Me.PicTabs_TabPage3.Size = New System.Drawing.Size(579, 271)
        Me.PicTabs_TabPage3.TabIndex = 2
        Me.PicTabs_TabPage3.Text = "Salário dos Servidores Ativos"
        '
        'frmActRppsVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.ClientSize = New System.Drawing.Size(603, 353)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrSalServA)
        Me.Controls.Add(Me.frContribuicaoE)
        Me.Controls.Add(Me.frContribuicaoS)
        Me.Controls.Add(Me.frSalarioT)
        Me.Controls.Add(Me.frSalarioC)
        Me.Controls.Add(Me.PicTabs)
        Me.HelpContextID = 558000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(252, 179)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActRppsVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.tgrSalServA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frContribuicaoE.ResumeLayout(False)
        CType(Me.tgrContribuicaoE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frContribuicaoS.ResumeLayout(False)
        CType(Me.tgrContribuicaoS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frSalarioT.ResumeLayout(False)
        CType(Me.tgrSalarioT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frSalarioC.ResumeLayout(False)
        CType(Me.tgrSalarioC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrSalServA As SUControls.SUGrid
    Public WithEvents frContribuicaoE As SUControls.SUFrame
    Public WithEvents tgrContribuicaoE As SUControls.SUGrid
    Public WithEvents frContribuicaoS As SUControls.SUFrame
    Public WithEvents tgrContribuicaoS As SUControls.SUGrid
    Public WithEvents frSalarioT As SUControls.SUFrame
    Public WithEvents tgrSalarioT As SUControls.SUGrid
    Public WithEvents frSalarioC As SUControls.SUFrame
    Public WithEvents tgrSalarioC As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents PicTabs As VBLibrary.VB6TabStrip
    Public WithEvents PicTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents PicTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents PicTabs_TabPage3 As System.Windows.Forms.TabPage
End Class
