<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiltroResultado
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFiltroResultado))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkAtualizaTodos = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SULabel()
        Me.mskFiltro = New SUControls.SUMask()
        Me.trgFuncionario = New SUControls.SUGrid()
        Me.trgFiltroResultado = New SUControls.SUGrid()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.opFiltroCalculo = New SUControls.SUOptionButton()
        Me.opFiltro = New SUControls.SUOptionButton()
        Me.opMatricula = New SUControls.SUOptionButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFiltroResultado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAtualizaTodos
        '
        Me.chkAtualizaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaTodos.Location = New System.Drawing.Point(321, 61)
        Me.chkAtualizaTodos.Name = "chkAtualizaTodos"
        Me.chkAtualizaTodos.Size = New System.Drawing.Size(160, 21)
        Me.chkAtualizaTodos.TabIndex = 5
        Me.chkAtualizaTodos.TabStop = False
        Me.chkAtualizaTodos.Text = "Atualizar Filtros Calculados"
        Me.chkAtualizaTodos.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(407, 152)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(105, 153)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 7
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'mskFiltro
        '
        Me.mskFiltro.Caption = "Filtro:"
        Me.mskFiltro.ConsiderNullAsZero = False
        Me.mskFiltro.DataType = SUControls.SUMaskDataType.numero
        Me.mskFiltro.DescriptionLength = 40
        Me.mskFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFiltro.HelpButton = True
        Me.mskFiltro.KeyPreview = True
        Me.mskFiltro.Location = New System.Drawing.Point(317, 132)
        Me.mskFiltro.Mask = "####"
        Me.mskFiltro.Name = "mskFiltro"
        Me.mskFiltro.Scrollbars = SUControls.SUMaskScrollbars.vertical
        Me.mskFiltro.Size = New System.Drawing.Size(540, 20)
        Me.mskFiltro.TabIndex = 8
        '
        'trgFuncionario
        '
        Me.trgFuncionario.AutoRedraw = True
        Me.trgFuncionario.DataMode = SUControls.SUGridDataMode.UseColumnDatabinding
        Me.trgFuncionario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncionario.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.NumericType
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.NumericType
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont."
        SuGridColumn2.Length = 2
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Required = True
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.Length = 50
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 52
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.NumericType
        SuGridColumn4.Field = "inResultado"
        SuGridColumn4.Header = "Resultado"
        SuGridColumn4.Length = 14
        SuGridColumn4.Mask = "##############"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 16
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgFuncionario.Layouts.Add(SuGridLayout1)
        Me.trgFuncionario.LineInsertType = SUControls.SUGridLineInsertType.True
        Me.trgFuncionario.Location = New System.Drawing.Point(148, 199)
        Me.trgFuncionario.Name = "trgFuncionario"
        Me.trgFuncionario.RemoveEmptyRowOnExit = True
        Me.trgFuncionario.Size = New System.Drawing.Size(539, 232)
        Me.trgFuncionario.TabIndex = 9
        '
        'trgFiltroResultado
        '
        Me.trgFiltroResultado.AutoRedraw = True
        Me.trgFiltroResultado.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFiltroResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFiltroResultado.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.NumericType
        SuGridColumn5.Header = "Código"
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 4
        SuGridColumn5.Mask = "###0"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 8
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.Length = 50
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 54
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Header = "Resultado"
        SuGridColumn7.Length = 14
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 18
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        Me.trgFiltroResultado.Layouts.Add(SuGridLayout2)
        Me.trgFiltroResultado.LineInsertType = SUControls.SUGridLineInsertType.True
        Me.trgFiltroResultado.Location = New System.Drawing.Point(7, 177)
        Me.trgFiltroResultado.Name = "trgFiltroResultado"
        Me.trgFiltroResultado.RemoveEmptyRowOnExit = True
        Me.trgFiltroResultado.Size = New System.Drawing.Size(539, 232)
        Me.trgFiltroResultado.TabIndex = 4
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.opFiltroCalculo)
        Me.Frame3D1.Controls.Add(Me.opFiltro)
        Me.Frame3D1.Controls.Add(Me.opMatricula)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(18, 44)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(281, 45)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        '
        'opFiltroCalculo
        '
        Me.opFiltroCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.opFiltroCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opFiltroCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opFiltroCalculo.Location = New System.Drawing.Point(178, 18)
        Me.opFiltroCalculo.Name = "opFiltroCalculo"
        Me.opFiltroCalculo.Size = New System.Drawing.Size(109, 19)
        Me.opFiltroCalculo.TabIndex = 19
        Me.opFiltroCalculo.Text = "Filtro de Cálculo"
        Me.opFiltroCalculo.UseVisualStyleBackColor = False
        '
        'opFiltro
        '
        Me.opFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.opFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opFiltro.Location = New System.Drawing.Point(108, 18)
        Me.opFiltro.Name = "opFiltro"
        Me.opFiltro.Size = New System.Drawing.Size(63, 18)
        Me.opFiltro.TabIndex = 10
        Me.opFiltro.Text = "Filtro"
        Me.opFiltro.UseVisualStyleBackColor = False
        '
        'opMatricula
        '
        Me.opMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.opMatricula.Checked = True
        Me.opMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opMatricula.Location = New System.Drawing.Point(6, 18)
        Me.opMatricula.Name = "opMatricula"
        Me.opMatricula.Size = New System.Drawing.Size(86, 18)
        Me.opMatricula.TabIndex = 0
        Me.opMatricula.TabStop = True
        Me.opMatricula.Text = "Matrícula"
        Me.opMatricula.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.numero
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(224, 131)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.vertical
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(59, 102)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(52, 131)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "A"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Atualiza"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(564, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'frmFiltroResultado
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(564, 425)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkAtualizaTodos)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskFiltro)
        Me.Controls.Add(Me.trgFuncionario)
        Me.Controls.Add(Me.trgFiltroResultado)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 461000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(249, 153)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFiltroResultado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEspecificoFR"
        Me.Text = "Filtro Resultado"
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFiltroResultado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkAtualizaTodos As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SULabel
    Public WithEvents mskFiltro As SUControls.SUMask
    Public WithEvents trgFuncionario As SUControls.SUGrid
    Public WithEvents trgFiltroResultado As SUControls.SUGrid
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents opFiltroCalculo As SUControls.SUOptionButton
    Public WithEvents opFiltro As SUControls.SUOptionButton
    Public WithEvents opMatricula As SUControls.SUOptionButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
