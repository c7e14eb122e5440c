<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgamacaoPagamentoUmTercoFerias
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.gridPeriodos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.bntConsultarConcessao = New SUControls.SUCommandButton()
        Me.GroupBoxFiltrosData = New SUControls.SUFrame()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.GroupBoxFiltrosFuncionario = New SUControls.SUFrame()
        CType(Me.gridPeriodos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFiltrosData.SuspendLayout()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFiltrosFuncionario.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridPeriodos
        '
        Me.gridPeriodos.AutoRedraw = True
        Me.gridPeriodos.Editable = True
        Me.gridPeriodos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.gridPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridPeriodos.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Header = "Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn2.Header = "Seq."
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 5
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Nome"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 50
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn4.Header = "Período"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 10
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.DateWithoutValidate
        SUGridColumn5.Header = "Período Aquisitivo (Inicio e Fim)"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 35
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.DateWithoutValidate
        SUGridColumn6.Header = "Concessão de Férias (Inicio e Fim)"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 35
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.DateWithoutValidate
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Mês de Pagamento"
        SUGridColumn7.Length = 8
        SUGridColumn7.Mask = "DD/MM/YYYY"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 20
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        Me.gridPeriodos.Layouts.Add(SUGridLayout1)
        Me.gridPeriodos.LineInsertType = SUControls.SUGridLineInsertType.suInsertWithSearch
        Me.gridPeriodos.Location = New System.Drawing.Point(12, 287)
        Me.gridPeriodos.Name = "gridPeriodos"
        Me.gridPeriodos.RemoveEmptyRowOnExit = True
        Me.gridPeriodos.Size = New System.Drawing.Size(1106, 196)
        Me.gridPeriodos.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(1130, 37)
        Me.sbbButtonBar.TabIndex = 0
        '
        'bntConsultarConcessao
        '
        Me.bntConsultarConcessao.Location = New System.Drawing.Point(15, 230)
        Me.bntConsultarConcessao.Name = "bntConsultarConcessao"
        Me.bntConsultarConcessao.Size = New System.Drawing.Size(332, 36)
        Me.bntConsultarConcessao.TabIndex = 3
        Me.bntConsultarConcessao.Text = "Consultar concessão sem 1/3"
        Me.bntConsultarConcessao.UseVisualStyleBackColor = True
        '
        'GroupBoxFiltrosData
        '
        Me.GroupBoxFiltrosData.Controls.Add(Me.mskDtAte)
        Me.GroupBoxFiltrosData.Controls.Add(Me.mskDtDe)
        Me.GroupBoxFiltrosData.Location = New System.Drawing.Point(15, 43)
        Me.GroupBoxFiltrosData.Name = "GroupBoxFiltrosData"
        Me.GroupBoxFiltrosData.Size = New System.Drawing.Size(1103, 66)
        Me.GroupBoxFiltrosData.TabIndex = 1
        Me.GroupBoxFiltrosData.TabStop = False
        Me.GroupBoxFiltrosData.Text = "Períodos de Concessão de Férias"
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Data Fim de Concessão:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.HelpButton = True
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(259, 28)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskDtAte.Size = New System.Drawing.Size(235, 20)
        Me.mskDtAte.TabIndex = 1
        Me.mskDtAte.Version = SUControls.SUMaskButton.sumbVersion1
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data início de Concessão:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(6, 28)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskDtDe.Size = New System.Drawing.Size(247, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.sumbVersion1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.CausesValidation = False
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(151, 62)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskSqContrato.Size = New System.Drawing.Size(84, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.CausesValidation = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(6, 62)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(14, 36)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(444, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'GroupBoxFiltrosFuncionario
        '
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.mskSqContrato)
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.txtCdMatricula)
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.txtNmFuncionario)
        Me.GroupBoxFiltrosFuncionario.Location = New System.Drawing.Point(15, 115)
        Me.GroupBoxFiltrosFuncionario.Name = "GroupBoxFiltrosFuncionario"
        Me.GroupBoxFiltrosFuncionario.Size = New System.Drawing.Size(1103, 92)
        Me.GroupBoxFiltrosFuncionario.TabIndex = 2
        Me.GroupBoxFiltrosFuncionario.TabStop = False
        Me.GroupBoxFiltrosFuncionario.Text = "Consulta por Funcionário"
        '
        'frmProgamacaoPagamentoUmTercoFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1130, 493)
        Me.Controls.Add(Me.GroupBoxFiltrosFuncionario)
        Me.Controls.Add(Me.GroupBoxFiltrosData)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.gridPeriodos)
        Me.Controls.Add(Me.bntConsultarConcessao)
        Me.HelpContextID = 112380
        Me.HelpFile = frmBase.HelpFiles.Abono
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 547)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgamacaoPagamentoUmTercoFerias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Programação do Pagamento 1/3 Férias (MPV 927/20)"
        CType(Me.gridPeriodos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFiltrosData.ResumeLayout(False)
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFiltrosFuncionario.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents gridPeriodos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents bntConsultarConcessao As SUControls.SUCommandButton
    Friend WithEvents GroupBoxFiltrosData As SUControls.SUFrame
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Friend WithEvents GroupBoxFiltrosFuncionario As SUControls.SUFrame
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
End Class
