<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraTermoRescisao
    Inherits frmBase

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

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

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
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
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraTermoRescisao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frm_Imprimi = New SUControls.SUFrame()
        Me.mskNrViasHomo = New SUControls.SUMask()
        Me.ChkTermoHomo = New SUControls.SUCheckBox()
        Me.mskNrViasQuitacao = New SUControls.SUMask()
        Me.ChkTermoQuitacao = New SUControls.SUCheckBox()
        Me.chkImprimeTudo = New SUControls.SUCheckBox()
        Me.ChkTermoRescisao = New SUControls.SUCheckBox()
        Me.mskNrViasTRCT = New SUControls.SUMask()
        Me.chkUtilizarStimulsoft = New SUControls.SUCheckBox()
        Me.CboTipoCalculo = New SUControls.SUComboBox()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.trgmatricula = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblSequencia = New SUControls.SULabel()
        Me.Frm_Imprimi.SuspendLayout()
        CType(Me.mskNrViasHomo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrViasQuitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrViasTRCT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frm_Imprimi
        '
        Me.Frm_Imprimi.BackColor = System.Drawing.SystemColors.Control
        Me.Frm_Imprimi.Controls.Add(Me.mskNrViasHomo)
        Me.Frm_Imprimi.Controls.Add(Me.ChkTermoHomo)
        Me.Frm_Imprimi.Controls.Add(Me.mskNrViasQuitacao)
        Me.Frm_Imprimi.Controls.Add(Me.ChkTermoQuitacao)
        Me.Frm_Imprimi.Controls.Add(Me.chkImprimeTudo)
        Me.Frm_Imprimi.Controls.Add(Me.ChkTermoRescisao)
        Me.Frm_Imprimi.Controls.Add(Me.mskNrViasTRCT)
        Me.Frm_Imprimi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frm_Imprimi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frm_Imprimi.Location = New System.Drawing.Point(4, 104)
        Me.Frm_Imprimi.Name = "Frm_Imprimi"
        Me.Frm_Imprimi.Size = New System.Drawing.Size(421, 200)
        Me.Frm_Imprimi.TabIndex = 6
        Me.Frm_Imprimi.TabStop = False
        Me.Frm_Imprimi.Text = "Imprimir:"
        '
        'mskNrViasHomo
        '
        Me.mskNrViasHomo.Caption = "Número de vias:"
        Me.mskNrViasHomo.ConsiderNullAsZero = False
        Me.mskNrViasHomo.DataType = SUControls.SUMaskDataType.supmInteger
        Me.mskNrViasHomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrViasHomo.KeyPreview = True
        Me.mskNrViasHomo.Location = New System.Drawing.Point(34, 171)
        Me.mskNrViasHomo.Mask = "#0"
        Me.mskNrViasHomo.Name = "mskNrViasHomo"
        Me.mskNrViasHomo.Size = New System.Drawing.Size(115, 20)
        Me.mskNrViasHomo.TabIndex = 13
        '
        'ChkTermoHomo
        '
        Me.ChkTermoHomo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTermoHomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkTermoHomo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTermoHomo.Location = New System.Drawing.Point(21, 153)
        Me.ChkTermoHomo.Name = "ChkTermoHomo"
        Me.ChkTermoHomo.Size = New System.Drawing.Size(341, 18)
        Me.ChkTermoHomo.TabIndex = 12
        Me.ChkTermoHomo.Text = "Termo de &Homologação de Rescisão de Contrato de Trabalho"
        Me.ChkTermoHomo.UseVisualStyleBackColor = False
        '
        'mskNrViasQuitacao
        '
        Me.mskNrViasQuitacao.Caption = "Número de vias:"
        Me.mskNrViasQuitacao.ConsiderNullAsZero = False
        Me.mskNrViasQuitacao.DataType = SUControls.SUMaskDataType.supmInteger
        Me.mskNrViasQuitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrViasQuitacao.KeyPreview = True
        Me.mskNrViasQuitacao.Location = New System.Drawing.Point(34, 117)
        Me.mskNrViasQuitacao.Mask = "#0"
        Me.mskNrViasQuitacao.Name = "mskNrViasQuitacao"
        Me.mskNrViasQuitacao.Size = New System.Drawing.Size(115, 20)
        Me.mskNrViasQuitacao.TabIndex = 11
        '
        'ChkTermoQuitacao
        '
        Me.ChkTermoQuitacao.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTermoQuitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkTermoQuitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTermoQuitacao.Location = New System.Drawing.Point(21, 96)
        Me.ChkTermoQuitacao.Name = "ChkTermoQuitacao"
        Me.ChkTermoQuitacao.Size = New System.Drawing.Size(362, 22)
        Me.ChkTermoQuitacao.TabIndex = 10
        Me.ChkTermoQuitacao.Text = "Termo de &Quitação de Rescisão de Contrato de Trabalho"
        Me.ChkTermoQuitacao.UseVisualStyleBackColor = False
        '
        'chkImprimeTudo
        '
        Me.chkImprimeTudo.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeTudo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeTudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeTudo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeTudo.Location = New System.Drawing.Point(37, 72)
        Me.chkImprimeTudo.Name = "chkImprimeTudo"
        Me.chkImprimeTudo.Size = New System.Drawing.Size(272, 18)
        Me.chkImprimeTudo.TabIndex = 9
        Me.chkImprimeTudo.Text = "Imprimir todos os campos das &Verbas Rescisórias:"
        Me.chkImprimeTudo.UseVisualStyleBackColor = False
        '
        'ChkTermoRescisao
        '
        Me.ChkTermoRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTermoRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkTermoRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTermoRescisao.Location = New System.Drawing.Point(21, 27)
        Me.ChkTermoRescisao.Name = "ChkTermoRescisao"
        Me.ChkTermoRescisao.Size = New System.Drawing.Size(287, 22)
        Me.ChkTermoRescisao.TabIndex = 7
        Me.ChkTermoRescisao.Text = "Termo de &Rescisão do Contrato de Trabalho(TRCT)"
        Me.ChkTermoRescisao.UseVisualStyleBackColor = False
        '
        'mskNrViasTRCT
        '
        Me.mskNrViasTRCT.Caption = "Número de vias:"
        Me.mskNrViasTRCT.ConsiderNullAsZero = False
        Me.mskNrViasTRCT.DataType = SUControls.SUMaskDataType.supmInteger
        Me.mskNrViasTRCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrViasTRCT.KeyPreview = True
        Me.mskNrViasTRCT.Location = New System.Drawing.Point(34, 51)
        Me.mskNrViasTRCT.Mask = "#0"
        Me.mskNrViasTRCT.Name = "mskNrViasTRCT"
        Me.mskNrViasTRCT.Scrollbars = SUControls.SUMaskScrollbars.supmNoScroll
        Me.mskNrViasTRCT.Size = New System.Drawing.Size(115, 20)
        Me.mskNrViasTRCT.TabIndex = 8
        '
        'chkUtilizarStimulsoft
        '
        Me.chkUtilizarStimulsoft.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizarStimulsoft.Checked = True
        Me.chkUtilizarStimulsoft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUtilizarStimulsoft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizarStimulsoft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizarStimulsoft.Location = New System.Drawing.Point(112, 76)
        Me.chkUtilizarStimulsoft.Name = "chkUtilizarStimulsoft"
        Me.chkUtilizarStimulsoft.Size = New System.Drawing.Size(167, 18)
        Me.chkUtilizarStimulsoft.TabIndex = 1
        Me.chkUtilizarStimulsoft.Text = "&Utilizar relatório Stimulsoft"
        Me.chkUtilizarStimulsoft.UseVisualStyleBackColor = False
        '
        'CboTipoCalculo
        '
        Me.CboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCalculo.Location = New System.Drawing.Point(112, 41)
        Me.CboTipoCalculo.Name = "CboTipoCalculo"
        Me.CboTipoCalculo.Size = New System.Drawing.Size(161, 21)
        Me.CboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTipoCalculo.TabIndex = 0
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.supgListAndEdit
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = " "
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = " "
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.supgInteger
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont"
        SuGridColumn2.Length = 2
        SuGridColumn2.Mask = "#0"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem4.Data = " "
        SuGridVListItem4.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem5.Data = " "
        SuGridVListItem5.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem5)
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn3.Width = 31
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn4.Field = "dsSituacao"
        SuGridColumn4.Header = "% P.A.FGTS"
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn4.Width = 12
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn5.Field = "dsCor"
        SuGridColumn5.Header = "Observações"
        SuGridColumn5.Length = 150
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem6.Data = " "
        SuGridVListItem6.Text = "A"
        SuGridColumn5.VList.Add(SuGridVListItem6)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn5.Width = 20
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.supgAddItem
        Me.trgDataControl.Location = New System.Drawing.Point(35, 312)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.Size = New System.Drawing.Size(411, 70)
        Me.trgDataControl.TabIndex = 2
        Me.trgDataControl.TabStop = False
        Me.trgDataControl.Visible = False
        '
        'trgmatricula
        '
        Me.trgmatricula.AutoRedraw = True
        Me.trgmatricula.Editable = True
        Me.trgmatricula.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgmatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgmatricula.HelpContextID = 163006
        Me.trgmatricula.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Matrícula"
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 8
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridColumn6.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn6.Width = 12
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.supgInteger
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Cont."
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn7.Length = 2
        SuGridColumn7.Mask = "#0"
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem7.Data = "N"
        SuGridVListItem7.Text = "O"
        SuGridVListItem8.Data = "O"
        SuGridVListItem8.Text = "N"
        SuGridColumn7.VList.Add(SuGridVListItem7)
        SuGridColumn7.VList.Add(SuGridVListItem8)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn7.Width = 5
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn8.Header = "Nome"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem9.Data = "A"
        SuGridVListItem9.Text = ""
        SuGridColumn8.VList.Add(SuGridVListItem9)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn8.Width = 22
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.supgRightAlign
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.supgInteger
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "% P.A.FGTS"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "#0.00"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem10.Data = "N 2,2"
        SuGridVListItem10.Text = "N 2,2"
        SuGridColumn9.VList.Add(SuGridVListItem10)
        SuGridColumn9.VListDefault = 1
        SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn9.Width = 12
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Observações"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.supgLeftAlign
        SuGridColumn10.Length = 150
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.supgNoScrollBar
        SuGridVListItem11.Data = "A"
        SuGridVListItem11.Text = "A"
        SuGridColumn10.VList.Add(SuGridVListItem11)
        SuGridColumn10.VListDefault = 1
        SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.supgComboStyle
        SuGridColumn10.Width = 20
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        Me.trgmatricula.Layouts.Add(SuGridLayout2)
        Me.trgmatricula.LineInsertType = SUControls.SUGridLineInsertType.supgAddItem
        Me.trgmatricula.Location = New System.Drawing.Point(27, 308)
        Me.trgmatricula.Name = "trgmatricula"
        Me.trgmatricula.RemoveEmptyRowOnExit = True
        Me.trgmatricula.Size = New System.Drawing.Size(405, 70)
        Me.trgmatricula.TabIndex = 3
        Me.trgmatricula.TabStop = False
        Me.trgmatricula.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(430, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'lblSequencia
        '
        Me.lblSequencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia.Location = New System.Drawing.Point(4, 45)
        Me.lblSequencia.Name = "lblSequencia"
        Me.lblSequencia.Size = New System.Drawing.Size(103, 13)
        Me.lblSequencia.TabIndex = 5
        Me.lblSequencia.Text = "Tipo de Rescisão:"
        Me.lblSequencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGeraTermoRescisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(430, 307)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frm_Imprimi)
        Me.Controls.Add(Me.chkUtilizarStimulsoft)
        Me.Controls.Add(Me.CboTipoCalculo)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.trgmatricula)
        Me.Controls.Add(Me.lblSequencia)
        Me.HelpContextID = 163000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(447, 244)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraTermoRescisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Termo de Rescisão (HomologNet)"
        Me.Frm_Imprimi.ResumeLayout(False)
        CType(Me.mskNrViasHomo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrViasQuitacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrViasTRCT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frm_Imprimi As SUControls.SUFrame
    Public WithEvents mskNrViasHomo As SUControls.SUMask
    Public WithEvents ChkTermoHomo As SUControls.SUCheckBox
    Public WithEvents mskNrViasQuitacao As SUControls.SUMask
    Public WithEvents ChkTermoQuitacao As SUControls.SUCheckBox
    Public WithEvents chkImprimeTudo As SUControls.SUCheckBox
    Public WithEvents ChkTermoRescisao As SUControls.SUCheckBox
    Public WithEvents mskNrViasTRCT As SUControls.SUMask
    Public WithEvents chkUtilizarStimulsoft As SUControls.SUCheckBox
    Public WithEvents CboTipoCalculo As SUControls.SUComboBox
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblSequencia As SUControls.SULabel
End Class
