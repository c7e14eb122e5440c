<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPCMSO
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
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPCMSO))
		Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Me.cmbExame = New SUControls.SUComboBox()
		Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
		Me.mskSqContrato = New SUControls.SUMask()
		Me.txtNmFuncionario = New SUControls.SUMask()
		Me.txtCdMatricula = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.trgExames = New SUControls.SUGrid()
		Me.lblCmbExame1 = New SUControls.SULabel()
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgExames, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmbExame
		'
		Me.cmbExame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbExame.Location = New System.Drawing.Point(130, 96)
		Me.cmbExame.Name = "cmbExame"
		Me.cmbExame.Size = New System.Drawing.Size(113, 21)
		Me.cmbExame.Style = 2
		Me.cmbExame.TabIndex = 3
		'
		'CmdBotaoConsultaEspecifica
		'
		Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(321, 66)
		Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
		Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
		Me.CmdBotaoConsultaEspecifica.Style = 1
		Me.CmdBotaoConsultaEspecifica.TabIndex = 12
		Me.CmdBotaoConsultaEspecifica.TabStop = False
		Me.CmdBotaoConsultaEspecifica.Text = "?"
		Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
		'
		'mskSqContrato
		'
		Me.mskSqContrato.Caption = "Contrato:"
		Me.mskSqContrato.ConsiderNullAsZero = False
		Me.mskSqContrato.DataType = SUControls.SUMaskDataType.ppIntegerUnsigned
		Me.mskSqContrato.Enabled = False
		Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSqContrato.KeyPreview = True
		Me.mskSqContrato.Location = New System.Drawing.Point(238, 66)
		Me.mskSqContrato.Mask = "##"
		Me.mskSqContrato.Name = "mskSqContrato"
		Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ppNone
		Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
		Me.mskSqContrato.TabIndex = 2
		'
		'txtNmFuncionario
		'
		Me.txtNmFuncionario.Caption = "Pessoa:"
		Me.txtNmFuncionario.ConsiderNullAsZero = False
		Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNmFuncionario.HelpButton = True
		Me.txtNmFuncionario.KeyPreview = True
		Me.txtNmFuncionario.Location = New System.Drawing.Point(82, 41)
		Me.txtNmFuncionario.MaxLength = 50
		Me.txtNmFuncionario.Name = "txtNmFuncionario"
		Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
		Me.txtNmFuncionario.TabIndex = 0
		'
		'txtCdMatricula
		'
		Me.txtCdMatricula.Caption = "Matrícula:"
		Me.txtCdMatricula.ConsiderNullAsZero = False
		Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCdMatricula.HelpButton = True
		Me.txtCdMatricula.KeyPreview = True
		Me.txtCdMatricula.Location = New System.Drawing.Point(74, 66)
		Me.txtCdMatricula.MaxLength = 8
		Me.txtCdMatricula.Name = "txtCdMatricula"
		Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
		Me.txtCdMatricula.TabIndex = 1
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = 1
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "G"
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Enabled = False
		SuButtonBarButton1.Text = "Grava"
		SuButtonBarButton2.AccessKey = "E"
		SuButtonBarButton2.CausesValidation = False
		SuButtonBarButton2.Default = True
		SuButtonBarButton2.Enabled = False
		SuButtonBarButton2.Text = "Exclui"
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(960, 39)
		Me.sbbButtonBar.TabIndex = 5
		'
		'trgExames
		'
		Me.trgExames.AutoRedraw = True
		Me.trgExames.Editable = True
		Me.trgExames.FillStyle = 0
		Me.trgExames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgExames.KeyPreview = True
		SuGridColumn1.Alignment = SUControls.SUGridAlignment.ppCenter
		SuGridColumn1.DataType = SUControls.SUGridColumnDataType.ppDate
		SuGridColumn1.Editable = True
		SuGridColumn1.Header = "Data"
		SuGridColumn1.LeaveIfEmpty = True
		SuGridColumn1.LeaveIfZero = True
		SuGridColumn1.Length = 10
		SuGridColumn1.Mask = "DD/MM/YYYY"
		SuGridColumn1.Required = True
		SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridVListItem1.Data = "D"
		SuGridVListItem1.Text = "N"
		SuGridVListItem2.Data = "O"
		SuGridVListItem2.Text = "O"
		SuGridVListItem3.Data = "S"
		SuGridVListItem3.Text = ""
		SuGridColumn1.VList.Add(SuGridVListItem1)
		SuGridColumn1.VList.Add(SuGridVListItem2)
		SuGridColumn1.VList.Add(SuGridVListItem3)
		SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn1.Width = 10
		SuGridColumn1.ZeroIsValid = False
		SuGridColumn2.Editable = True
		SuGridColumn2.Header = "Tipo"
		SuGridColumn2.Length = 20
		SuGridColumn2.Required = True
		SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn2.Width = 22
		SuGridColumn2.ZeroIsValid = False
		SuGridColumn3.Alignment = SUControls.SUGridAlignment.ppCenter
		SuGridColumn3.Editable = True
		SuGridColumn3.Header = "Natureza"
		SuGridColumn3.Length = 50
		SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn3.Width = 40
		SuGridColumn3.ZeroIsValid = False
		SuGridColumn4.Editable = True
		SuGridColumn4.Header = "Resultado"
		SuGridColumn4.LeaveIfEmpty = True
		SuGridColumn4.LeaveIfZero = True
		SuGridColumn4.Length = 1
		SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridVListItem4.Data = "A"
		SuGridVListItem4.Text = ""
		SuGridVListItem5.Data = "Inapto"
		SuGridVListItem5.Text = "Inapto"
		SuGridVListItem6.Data = "Apto"
		SuGridVListItem6.Text = "Apto"
		SuGridColumn4.VList.Add(SuGridVListItem4)
		SuGridColumn4.VList.Add(SuGridVListItem5)
		SuGridColumn4.VList.Add(SuGridVListItem6)
		SuGridColumn4.VListCycle = True
		SuGridColumn4.VListDefault = 1
		SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.ppVListTypedWithDefault
		SuGridColumn4.VListTranslate = True
		SuGridColumn4.VListType = SUControls.SUGridVListType.ppVListByText
		SuGridColumn4.Width = 10
		SuGridColumn4.ZeroIsValid = False
		SuGridColumn5.Editable = True
		SuGridColumn5.Header = "Estável/Agravamento"
		SuGridColumn5.Length = 1
		SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridVListItem7.Data = "A"
		SuGridVListItem7.Text = ""
		SuGridVListItem8.Data = "Agravamento"
		SuGridVListItem8.Text = "Agravamento"
		SuGridVListItem9.Data = "Estável"
		SuGridVListItem9.Text = "Estável"
		SuGridColumn5.VList.Add(SuGridVListItem7)
		SuGridColumn5.VList.Add(SuGridVListItem8)
		SuGridColumn5.VList.Add(SuGridVListItem9)
		SuGridColumn5.VListCycle = True
		SuGridColumn5.VListDefault = 1
		SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.ppVListTypedWithDefault
		SuGridColumn5.VListTranslate = True
		SuGridColumn5.VListType = SUControls.SUGridVListType.ppVListByText
		SuGridColumn5.Width = 20
		SuGridColumn5.ZeroIsValid = False
		SuGridColumn6.Editable = True
		SuGridColumn6.Header = "Ocupacional"
		SuGridColumn6.LeaveIfEmpty = True
		SuGridColumn6.LeaveIfZero = True
		SuGridColumn6.Length = 1
		SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridVListItem10.Data = "A"
		SuGridVListItem10.Text = " "
		SuGridVListItem11.Data = "Sim"
		SuGridVListItem11.Text = "Sim"
		SuGridVListItem12.Data = "Não"
		SuGridVListItem12.Text = "Não"
		SuGridColumn6.VList.Add(SuGridVListItem10)
		SuGridColumn6.VList.Add(SuGridVListItem11)
		SuGridColumn6.VList.Add(SuGridVListItem12)
		SuGridColumn6.VListCycle = True
		SuGridColumn6.VListDefault = 1
		SuGridColumn6.VListStyle = SUControls.SUGridVListStyle.ppVListTypedWithDefault
		SuGridColumn6.VListTranslate = True
		SuGridColumn6.VListType = SUControls.SUGridVListType.ppVListByText
		SuGridColumn6.Width = 12
		SuGridColumn6.ZeroIsValid = False
		SuGridColumn7.Editable = True
		SuGridColumn7.Header = "Num. C.R.M."
		SuGridColumn7.Length = 8
		SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridColumn7.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn7.Width = 12
		SuGridColumn7.ZeroIsValid = False
		SuGridColumn8.Editable = True
		SuGridColumn8.Header = "U.F. C.R.M."
		SuGridColumn8.HelpButton = True
		SuGridColumn8.Length = 2
		SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridColumn8.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn8.Width = 10
		SuGridColumn8.ZeroIsValid = False
		SuGridColumn9.Editable = True
		SuGridColumn9.Header = "Exames Complem."
		SuGridColumn9.LeaveIfEmpty = True
		SuGridColumn9.LeaveIfZero = True
		SuGridColumn9.Length = 0
		SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridVListItem13.Data = " "
		SuGridVListItem13.Picture = CType(resources.GetObject("SuGridVListItem13.Picture"), System.Drawing.Image)
		SuGridVListItem13.Text = ""
		SuGridColumn9.VList.Add(SuGridVListItem13)
		SuGridColumn9.VListDefault = 1
		SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.ppVListButton
		SuGridColumn9.VListTranslate = True
		SuGridColumn9.Width = 13
		SuGridColumn9.ZeroIsValid = False
		SuGridColumn10.DataType = SUControls.SUGridColumnDataType.ppIntegerUnsigned
		SuGridColumn10.Header = "Sequência"
		SuGridColumn10.Length = 0
		SuGridColumn10.Mask = "###"
		SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.ppHScroll
		SuGridColumn10.Visible = False
		SuGridVListItem14.Data = "N"
		SuGridVListItem14.Text = ""
		SuGridColumn10.VList.Add(SuGridVListItem14)
		SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.ppVListNormal
		SuGridColumn10.ZeroIsValid = False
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
		Me.trgExames.Layouts.Add(SuGridLayout1)
		Me.trgExames.LineInsertType = SUControls.SUGridLineInsertType.ppLineInsertAfter
		Me.trgExames.Location = New System.Drawing.Point(8, 136)
		Me.trgExames.Name = "trgExames"
		Me.trgExames.Size = New System.Drawing.Size(949, 124)
		Me.trgExames.TabIndex = 4
		'
		'lblCmbExame1
		'
		Me.lblCmbExame1.AutoSize = True
		Me.lblCmbExame1.BackColor = System.Drawing.SystemColors.Control
		Me.lblCmbExame1.BackStyle = 0
		Me.lblCmbExame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCmbExame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCmbExame1.Location = New System.Drawing.Point(88, 99)
		Me.lblCmbExame1.Name = "lblCmbExame1"
		Me.lblCmbExame1.Size = New System.Drawing.Size(42, 13)
		Me.lblCmbExame1.TabIndex = 13
		Me.lblCmbExame1.Text = "Exame:"
		Me.lblCmbExame1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmPCMSO
		'
		Me.BorderStyle = 1
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(960, 284)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.cmbExame)
		Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
		Me.Controls.Add(Me.mskSqContrato)
		Me.Controls.Add(Me.txtNmFuncionario)
		Me.Controls.Add(Me.txtCdMatricula)
		Me.Controls.Add(Me.trgExames)
		Me.Controls.Add(Me.lblCmbExame1)
		Me.HelpContextID = 474000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(89, 146)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmPCMSO"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "menuMovimentosU"
		Me.Text = "PCMSO(Exames)"
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgExames, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Public WithEvents cmbExame As SUControls.SUComboBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgExames As SUControls.SUGrid
    Public WithEvents lblCmbExame1 As SUControls.SULabel

End Class
