Imports VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPPARelGerentesProgEAcoes
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPARelGerentesProgEAcoes))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraParametros = New SUControls.SUFrame()
        Me.cboTipoRelatorio = New SUControls.SUComboBox()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.lblSelecao = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraParametros.SuspendLayout()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraParametros
        '
        Me.fraParametros.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametros.Location = New System.Drawing.Point(8, 40)
        Me.fraParametros.Name = "fraParametros"
        Me.fraParametros.Size = New System.Drawing.Size(577, 113)
        Me.fraParametros.TabIndex = 1
        Me.fraParametros.Text = "Parâmetros"
        '
        'cboTipoRelatorio
        '
        Me.cboTipoRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoRelatorio.ItemDataValues = "Apoio\ Administrativo\r0\rFinalístico\r0\rOperações\ Especiais\r0"
        Me.cboTipoRelatorio.Location = New System.Drawing.Point(88, 16)
        Me.cboTipoRelatorio.Name = "cboTipoRelatorio"
        Me.cboTipoRelatorio.Size = New System.Drawing.Size(149, 21)
        Me.cboTipoRelatorio.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoRelatorio.TabIndex = 1
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdDepartamento.Caption = "Departamento:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(8, 88)
        Me.mskcdDepartamento.MaxLength = 4
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Size = New System.Drawing.Size(479, 19)
        Me.mskcdDepartamento.TabIndex = 4
        Me.mskcdDepartamento.Text = ""
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdUnidade.Caption = "Unidade:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DescriptionLength = 30
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(36, 64)
        Me.mskcdUnidade.MaxLength = 4
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Size = New System.Drawing.Size(451, 19)
        Me.mskcdUnidade.TabIndex = 3
        Me.mskcdUnidade.Text = ""
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DescriptionLength = 30
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(48, 40)
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Size = New System.Drawing.Size(439, 20)
        Me.mskcdOrgao.TabIndex = 2
        Me.mskcdOrgao.Text = ""
        '
        'lblSelecao
        '
        Me.lblSelecao.AutoSize = True
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(40, 16)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(42, 13)
        Me.lblSelecao.TabIndex = 6
        Me.lblSelecao.Text = "Seleção:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(586, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmPPARelGerentesProgEAcoes
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(586, 156)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(504, 453)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPPARelGerentesProgEAcoes"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Gerentes de Programas e Ações"
        Me.Controls.Add(Me.fraParametros)
        Me.fraParametros.Controls.Add(Me.cboTipoRelatorio)
        Me.fraParametros.Controls.Add(Me.mskcdDepartamento)
        Me.fraParametros.Controls.Add(Me.mskcdUnidade)
        Me.fraParametros.Controls.Add(Me.mskcdOrgao)
        Me.fraParametros.Controls.Add(Me.lblSelecao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraParametros.ResumeLayout(False)
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraParametros As SUControls.SUFrame
    Public WithEvents cboTipoRelatorio As SUControls.SUComboBox
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents lblSelecao As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
