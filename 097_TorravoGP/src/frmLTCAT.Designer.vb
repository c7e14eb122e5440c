Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLTCAT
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLTCAT))
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton17 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton18 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton19 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(314, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbCBS_Graphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 11
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = true
        Me.trgMovimento.Editable = true
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = true
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcdtDate
        SUGridColumn1.Editable = true
        SUGridColumn1.Header = "Período De"
        SUGridColumn1.LeaveIfEmpty = true
        SUGridColumn1.LeaveIfZero = true
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = true
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridColumn1.ValidateWithClick = true
        SUGridVListItem11.Data = "D"
        SUGridVListItem11.Text = "N"
        SUGridVListItem12.Data = "O"
        SUGridVListItem12.Text = "O"
        SUGridVListItem13.Data = "S"
        SUGridVListItem13.Text = ""
        SUGridColumn1.VList.Add(SUGridVListItem11)
        SUGridColumn1.VList.Add(SUGridVListItem12)
        SUGridColumn1.VList.Add(SUGridVListItem13)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = false
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sgcdtDate
        SUGridColumn2.Editable = true
        SUGridColumn2.Header = "Até"
        SUGridColumn2.Length = 10
        SUGridColumn2.Mask = "DD/MM/YYYY"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem14.Data = "D"
        SUGridVListItem14.Text = "D"
        SUGridVListItem15.Data = "O"
        SUGridVListItem15.Text = "O"
        SUGridColumn2.VList.Add(SUGridVListItem14)
        SUGridColumn2.VList.Add(SUGridVListItem15)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = false
        SUGridColumn7.Editable = true
        SUGridColumn7.Header = "Tipo"
        SUGridColumn7.HelpButton = true
        SUGridColumn7.Length = 1
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem20.Data = "Físico "
        SUGridVListItem20.Text = "Físico "
        SUGridVListItem21.Data = "Químico"
        SUGridVListItem21.Text = "Químico"
        SUGridVListItem22.Data = "Biológico"
        SUGridVListItem22.Text = "Biológico"
        SUGridVListItem23.Data = "Ergonômico/Psicossocial"
        SUGridVListItem23.Text = "Ergonômico/Psicossocial"
        SUGridVListItem24.Data = "Mecânico"
        SUGridVListItem24.Text = "Mecânico"
        SUGridVListItem25.Data = "Não Aplicável"
        SUGridVListItem25.Text = "Não Aplicável"
        SUGridColumn7.VList.Add(SUGridVListItem20)
        SUGridColumn7.VList.Add(SUGridVListItem21)
        SUGridColumn7.VList.Add(SUGridVListItem22)
        SUGridColumn7.VList.Add(SUGridVListItem23)
        SUGridColumn7.VList.Add(SUGridVListItem24)
        SUGridColumn7.VList.Add(SUGridVListItem25)
        SUGridColumn7.VListStyle = 17
        SUGridColumn7.VListTranslate = true
        SUGridColumn7.VListType = SUControls.SUGridVListType.sgvltAutoComplete
        SUGridColumn7.Width = 28
        SUGridColumn7.ZeroIsValid = false
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn9.Editable = true
        SUGridColumn9.Header = "Fator de Risco: Insalubridade/Periculosidade"
        SUGridColumn9.Length = 40
        SUGridColumn9.Required = true
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem26.Data = "A"
        SUGridVListItem26.Text = "A"
        SUGridColumn9.VList.Add(SUGridVListItem26)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 60
        SUGridColumn9.ZeroIsValid = false
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn11.Editable = true
        SUGridColumn11.Header = "Fator de Risco: Aposentadoria Especial"
        SUGridColumn11.Length = 40
        SUGridColumn11.Required = true
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 60
        SUGridColumn11.ZeroIsValid = false
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn12.Editable = true
        SUGridColumn12.Header = "Intensidade/Concentração"
        SUGridColumn12.Length = 15
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem27.Data = "A"
        SUGridVListItem27.Text = "A"
        SUGridColumn12.VList.Add(SUGridVListItem27)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 26
        SUGridColumn12.ZeroIsValid = false
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn13.Editable = true
        SUGridColumn13.Header = "Técnica Utilizada"
        SUGridColumn13.Length = 40
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem28.Data = "A"
        SUGridVListItem28.Text = "A"
        SUGridColumn13.VList.Add(SUGridVListItem28)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 60
        SUGridColumn13.ZeroIsValid = false
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn14.Header = "Proteção Eficaz EPC"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn14.Length = 1
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem29.Data = "A"
        SUGridVListItem29.Text = " "
        SUGridVListItem30.Data = "S"
        SUGridVListItem30.Text = "Sim"
        SUGridVListItem31.Data = "N"
        SUGridVListItem31.Text = "Não"
        SUGridColumn14.VList.Add(SUGridVListItem29)
        SUGridColumn14.VList.Add(SUGridVListItem30)
        SUGridColumn14.VList.Add(SUGridVListItem31)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 20
        SUGridColumn14.ZeroIsValid = false
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn16.Editable = true
        SUGridColumn16.Header = "Proteção Eficaz EPI"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem33.Data = "A"
        SUGridVListItem33.Text = " "
        SUGridVListItem34.Data = "S"
        SUGridVListItem34.Text = "Sim"
        SUGridVListItem35.Data = "N"
        SUGridVListItem35.Text = "Não"
        SUGridColumn16.VList.Add(SUGridVListItem33)
        SUGridColumn16.VList.Add(SUGridVListItem34)
        SUGridColumn16.VList.Add(SUGridVListItem35)
        SUGridColumn16.VListStyle = 17
        SUGridColumn16.VListTranslate = true
        SUGridColumn16.VListType = SUControls.SUGridVListType.sgvltAutoComplete
        SUGridColumn16.Width = 20
        SUGridColumn16.ZeroIsValid = false
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.sgcdtInteger
        SUGridColumn17.Editable = true
        SUGridColumn17.Header = "Nr. Certificado A. EPI"
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "#####"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 22
        SUGridColumn17.ZeroIsValid = false
        SUGridColumn18.Editable = true
        SUGridColumn18.Header = "Cadastro do EPI"
        SUGridColumn18.LeaveIfEmpty = true
        SUGridColumn18.LeaveIfZero = true
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridVListItem36.Data = " "
        SUGridVListItem36.Picture = CType(resources.GetObject("SuGridVListItem21.Picture"), System.Drawing.Image)
        SUGridVListItem36.Text = ""
        SUGridColumn18.VList.Add(SUGridVListItem36)
        SUGridColumn18.VListDefault = 1
        SUGridColumn18.VListStyle = 16
        SUGridColumn18.VListTranslate = true
        SUGridColumn18.Width = 20
        SUGridColumn18.ZeroIsValid = false
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.sgcaLeft
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.sgcdtInteger
        SUGridColumn19.Header = "Sequência"
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "###"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.sgscrNone
        SUGridColumn19.Visible = false
        SUGridVListItem37.Data = "N"
        SUGridVListItem37.Text = "N"
        SUGridColumn19.VList.Add(SUGridVListItem37)
        SUGridColumn19.VListDefault = 1
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.ZeroIsValid = false
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        SUGridLayout1.Columns.Add(SUGridColumn14)
        SUGridLayout1.Columns.Add(SUGridColumn16)
        SUGridLayout1.Columns.Add(SUGridColumn17)
        SUGridLayout1.Columns.Add(SUGridColumn18)
        SUGridLayout1.Columns.Add(SUGridColumn19)
        Me.trgMovimento.Layouts.Add(SUGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.sgitLast
        Me.trgMovimento.Location = New System.Drawing.Point(12, 102)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(581, 232)
        Me.trgMovimento.TabIndex = 3
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = false
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sgmdtLong
        Me.mskSqContrato.Enabled = false
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = true
        Me.mskSqContrato.Location = New System.Drawing.Point(232, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sgmscrHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = false
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = true
        Me.txtNmFuncionario.KeyPreview = true
        Me.txtNmFuncionario.Location = New System.Drawing.Point(81, 42)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = false
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = true
        Me.txtCdMatricula.KeyPreview = true
        Me.txtCdMatricula.Location = New System.Drawing.Point(73, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton17.AccessKey = "G"
        SUButtonBarButton17.Default = true
        SUButtonBarButton17.Enabled = false
        SUButtonBarButton17.Text = "Grava"
        SUButtonBarButton18.AccessKey = "E"
        SUButtonBarButton18.CausesValidation = false
        SUButtonBarButton18.Default = true
        SUButtonBarButton18.Enabled = false
        SUButtonBarButton18.Text = "Exclui"
        SUButtonBarButton19.AccessKey = "L"
        SUButtonBarButton19.CausesValidation = false
        SUButtonBarButton19.Default = true
        SUButtonBarButton19.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton17)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton18)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton19)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(600, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmLTCAT
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(600, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 473000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(354, 196)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmLTCAT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "LTCAT(Exposição)"
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)

End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
