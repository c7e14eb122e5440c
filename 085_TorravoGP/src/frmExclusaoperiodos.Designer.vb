<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExclusaoPeriodos
    Inherits frmBase

    ' Pode substituir o método Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents frmGeral As SUControls.SUFrame
    Friend WithEvents mskDtExclusao As SUControls.SUMask
    Friend WithEvents optEspecifico As SUControls.SUOptionButton
    Friend WithEvents optGeral As SUControls.SUOptionButton

    Friend WithEvents frmEspecifico As SUControls.SUFrame
    Friend WithEvents mskSqContrato As SUControls.SUMask
    Friend WithEvents txtNmFuncionario As SUControls.SUMask
    Friend WithEvents txtCdMatricula As SUControls.SUMask
    Friend WithEvents trgDataFerias As SUControls.SUGrid
    Friend WithEvents mskDtAdmissao As SUControls.SUMask
    Friend WithEvents lblnmFuncionario As SUControls.SULabel

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmGeral = New SUControls.SUFrame()
        Me.mskDtExclusao = New SUControls.SUMask()
        Me.optEspecifico = New SUControls.SUOptionButton()
        Me.optGeral = New SUControls.SUOptionButton()
        Me.frmEspecifico = New SUControls.SUFrame()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgDataFerias = New SUControls.SUGrid()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.lblnmFuncionario = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmGeral.SuspendLayout()
        CType(Me.mskDtExclusao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmEspecifico.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmGeral
        '
        Me.frmGeral.BackColor = System.Drawing.SystemColors.Control
        Me.frmGeral.Controls.Add(Me.mskDtExclusao)
        Me.frmGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmGeral.Location = New System.Drawing.Point(26, 79)
        Me.frmGeral.Name = "frmGeral"
        Me.frmGeral.Size = New System.Drawing.Size(301, 39)
        Me.frmGeral.TabIndex = 2
        Me.frmGeral.TabStop = False
        Me.frmGeral.Text = "Geral"
        '
        'mskDtExclusao
        '
        Me.mskDtExclusao.Caption = "Mês/Ano para Exclusão:"
        Me.mskDtExclusao.ConsiderNullAsZero = False
        Me.mskDtExclusao.DataType = SUControls.SUMaskDataType.WideString
        Me.mskDtExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExclusao.KeyPreview = True
        Me.mskDtExclusao.Location = New System.Drawing.Point(26, 14)
        Me.mskDtExclusao.Mask = "MM/YYYY"
        Me.mskDtExclusao.Name = "mskDtExclusao"
        Me.mskDtExclusao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtExclusao.Size = New System.Drawing.Size(191, 20)
        Me.mskDtExclusao.TabIndex = 2
        '
        'optEspecifico
        '
        Me.optEspecifico.BackColor = System.Drawing.SystemColors.Control
        Me.optEspecifico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEspecifico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEspecifico.Location = New System.Drawing.Point(252, 47)
        Me.optEspecifico.Name = "optEspecifico"
        Me.optEspecifico.Size = New System.Drawing.Size(85, 23)
        Me.optEspecifico.TabIndex = 1
        Me.optEspecifico.TabStop = True
        Me.optEspecifico.Text = "E&specífico"
        Me.optEspecifico.UseVisualStyleBackColor = False
        '
        'optGeral
        '
        Me.optGeral.BackColor = System.Drawing.SystemColors.Control
        Me.optGeral.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeral.Location = New System.Drawing.Point(144, 47)
        Me.optGeral.Name = "optGeral"
        Me.optGeral.Size = New System.Drawing.Size(57, 23)
        Me.optGeral.TabIndex = 0
        Me.optGeral.TabStop = True
        Me.optGeral.Text = "Ge&ral"
        Me.optGeral.UseVisualStyleBackColor = False
        '
        'frmEspecifico
        '
        Me.frmEspecifico.BackColor = System.Drawing.SystemColors.Control
        Me.frmEspecifico.Controls.Add(Me.mskSqContrato)
        Me.frmEspecifico.Controls.Add(Me.txtNmFuncionario)
        Me.frmEspecifico.Controls.Add(Me.txtCdMatricula)
        Me.frmEspecifico.Controls.Add(Me.trgDataFerias)
        Me.frmEspecifico.Controls.Add(Me.mskDtAdmissao)
        Me.frmEspecifico.Controls.Add(Me.lblnmFuncionario)
        Me.frmEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEspecifico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEspecifico.Location = New System.Drawing.Point(6, 127)
        Me.frmEspecifico.Name = "frmEspecifico"
        Me.frmEspecifico.Size = New System.Drawing.Size(558, 191)
        Me.frmEspecifico.TabIndex = 3
        Me.frmEspecifico.TabStop = False
        Me.frmEspecifico.Text = "Específico:"
        Me.frmEspecifico.Visible = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.[Long]
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(223, 40)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 5
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(70, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(416, 20)
        Me.txtNmFuncionario.TabIndex = 3
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(62, 40)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 4
        '
        'trgDataFerias
        '
        Me.trgDataFerias.AutoRedraw = True
        Me.trgDataFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataFerias.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Header = "Período"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.Length = 4
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.VListComboList
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Data Início"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 10
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.VListComboList
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Data Final"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 10
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.VListComboList
        SUGridColumn3.ZeroIsValid = False
        Layout1.Columns.Add(SUGridColumn1)
        Layout1.Columns.Add(SUGridColumn2)
        Layout1.Columns.Add(SUGridColumn3)
        Me.trgDataFerias.Layouts.Add(Layout1)
        Me.trgDataFerias.LineInsertType = SUControls.SUGridLineInsertType.Child
        Me.trgDataFerias.Location = New System.Drawing.Point(90, 66)
        Me.trgDataFerias.Name = "trgDataFerias"
        Me.trgDataFerias.RemoveEmptyRowOnExit = True
        Me.trgDataFerias.Size = New System.Drawing.Size(379, 106)
        Me.trgDataFerias.TabIndex = 19
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtAdmissao.Caption = "Admissão:"
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.WideString
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(402, 40)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtAdmissao.Size = New System.Drawing.Size(141, 20)
        Me.mskDtAdmissao.TabIndex = 6
        '
        'lblnmFuncionario
        '
        Me.lblnmFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmFuncionario.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblnmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmFuncionario.Location = New System.Drawing.Point(188, 14)
        Me.lblnmFuncionario.Name = "lblnmFuncionario"
        Me.lblnmFuncionario.Size = New System.Drawing.Size(261, 23)
        Me.lblnmFuncionario.TabIndex = 16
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmExclusaoPeriodos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(569, 330)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmGeral)
        Me.Controls.Add(Me.optEspecifico)
        Me.Controls.Add(Me.optGeral)
        Me.Controls.Add(Me.frmEspecifico)
        Me.HelpContextID = 111450
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(298, 424)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExclusaoPeriodos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Exclusão de Períodos de Férias"
        Me.frmGeral.ResumeLayout(False)
        CType(Me.mskDtExclusao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmEspecifico.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
