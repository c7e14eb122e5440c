<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControleFrequenciaOcorrencia
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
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

    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControleFrequenciaOcorrencia))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.fraVerificado = New SUControls.SUFrame()
        Me.chkVerificado = New SUControls.SUCheckBox()
        Me.lblCompetencia = New SUControls.SULabel()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgOcorrencia = New SUControls.SUGrid()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.fraVerificado.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgOcorrencia.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraVerificado
        '
        Me.fraVerificado.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerificado.Location = New System.Drawing.Point(792, 36)
        Me.fraVerificado.Name = "fraVerificado"
        Me.fraVerificado.Size = New System.Drawing.Size(73, 53)
        Me.fraVerificado.TabIndex = 6
        '
        'chkVerificado
        '
        Me.chkVerificado.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerificado.Location = New System.Drawing.Point(4, 32)
        Me.chkVerificado.Name = "chkVerificado"
        Me.chkVerificado.Size = New System.Drawing.Size(75, 18)
        Me.chkVerificado.TabIndex = 7
        Me.chkVerificado.Text = "Verificado"
        '
        'lblCompetencia
        '
        Me.lblCompetencia.AutoSize = False
        Me.lblCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompetencia.Location = New System.Drawing.Point(20, 12)
        Me.lblCompetencia.Name = "lblCompetencia"
        Me.lblCompetencia.Size = New System.Drawing.Size(45, 17)
        Me.lblCompetencia.TabIndex = 8
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.Location = New System.Drawing.Point(196, 63)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.[False]
        Me.mskSqContrato.Size = New System.Drawing.Size(23, 19)
        Me.mskSqContrato.TabIndex = 2
        Me.mskSqContrato.Text = ""
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Enabled = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.Location = New System.Drawing.Point(64, 40)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 19)
        Me.txtNmFuncionario.TabIndex = 0
        Me.txtNmFuncionario.Text = ""
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdMatricula.Caption = "Matrícula/Contrato:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Enabled = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.Location = New System.Drawing.Point(8, 63)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(187, 19)
        Me.txtCdMatricula.TabIndex = 1
        Me.txtCdMatricula.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(885, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'trgOcorrencia
        '
        Me.trgOcorrencia.Editable = True
        Me.trgOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOcorrencia.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgOcorrencia.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgOcorrencia.Layouts.Add(SUGridLayout1)
        Me.trgOcorrencia.LineInsertType = SUControls.SUGridLineInsertType.Undefined
        Me.trgOcorrencia.Location = New System.Drawing.Point(8, 92)
        Me.trgOcorrencia.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCell
        Me.trgOcorrencia.Name = "trgOcorrencia"
        Me.trgOcorrencia.RemoveEmptyRowOnExit = True
        Me.trgOcorrencia.Size = New System.Drawing.Size(859, 250)
        Me.trgOcorrencia.TabIndex = 3
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sut_string
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.Manual
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(64, 42)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(46, 13)
        Me.LabelPessoa_053.TabIndex = 4
        Me.LabelPessoa_053.Text = "Pessoa:"
        '
        'frmControleFrequenciaOcorrencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(885, 360)
        Me.HelpContextID = 953000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(167, 174)
        Me.MaxButton = False
        Me.Name = "frmControleFrequenciaOcorrencia"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Controle de Frequência - Ocorrências "
        Me.Controls.Add(Me.fraVerificado)
        Me.fraVerificado.Controls.Add(Me.chkVerificado)
        Me.fraVerificado.Controls.Add(Me.lblCompetencia)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgOcorrencia)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraVerificado.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgOcorrencia.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraVerificado As SUControls.SUFrame
    Public WithEvents chkVerificado As SUControls.SUCheckBox
    Public WithEvents lblCompetencia As SUControls.SULabel
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgOcorrencia As SUControls.SUGrid
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
