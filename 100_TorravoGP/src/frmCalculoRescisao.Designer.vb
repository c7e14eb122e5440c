<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculoRescisao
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
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculoRescisao))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.OptMovtoInformado = New SUControls.SUOptionButton()
        Me.optSalarioRetroativo = New SUControls.SUOptionButton()
        Me.optSalarioIndicador = New SUControls.SUOptionButton()
        Me.optMovtoVariavel = New SUControls.SUOptionButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskDataAte = New SUControls.SUMask()
        Me.mskDataDe = New SUControls.SUMask()
        Me.pnlFuncionario = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OptMovtoInformado
        '
        Me.OptMovtoInformado.BackColor = System.Drawing.SystemColors.Control
        Me.OptMovtoInformado.Checked = True
        Me.OptMovtoInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMovtoInformado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMovtoInformado.Location = New System.Drawing.Point(22, 164)
        Me.OptMovtoInformado.Name = "OptMovtoInformado"
        Me.OptMovtoInformado.Size = New System.Drawing.Size(337, 18)
        Me.OptMovtoInformado.TabIndex = 6
        Me.OptMovtoInformado.TabStop = True
        Me.OptMovtoInformado.Text = "Somente Movimento &Variável de Complementar sem Encargos"
        Me.OptMovtoInformado.UseVisualStyleBackColor = False
        Me.OptMovtoInformado.Visible = False
        '
        'optSalarioRetroativo
        '
        Me.optSalarioRetroativo.BackColor = System.Drawing.SystemColors.Control
        Me.optSalarioRetroativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSalarioRetroativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSalarioRetroativo.Location = New System.Drawing.Point(22, 146)
        Me.optSalarioRetroativo.Name = "optSalarioRetroativo"
        Me.optSalarioRetroativo.Size = New System.Drawing.Size(193, 18)
        Me.optSalarioRetroativo.TabIndex = 5
        Me.optSalarioRetroativo.Text = "Salário &Retroativo com Encargos"
        Me.optSalarioRetroativo.UseVisualStyleBackColor = False
        Me.optSalarioRetroativo.Visible = False
        '
        'optSalarioIndicador
        '
        Me.optSalarioIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.optSalarioIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSalarioIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSalarioIndicador.Location = New System.Drawing.Point(22, 110)
        Me.optSalarioIndicador.Name = "optSalarioIndicador"
        Me.optSalarioIndicador.Size = New System.Drawing.Size(261, 18)
        Me.optSalarioIndicador.TabIndex = 3
        Me.optSalarioIndicador.Text = "Salário + % Indicador &Econômico com Encargos"
        Me.optSalarioIndicador.UseVisualStyleBackColor = False
        Me.optSalarioIndicador.Visible = False
        '
        'optMovtoVariavel
        '
        Me.optMovtoVariavel.BackColor = System.Drawing.SystemColors.Control
        Me.optMovtoVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovtoVariavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovtoVariavel.Location = New System.Drawing.Point(22, 128)
        Me.optMovtoVariavel.Name = "optMovtoVariavel"
        Me.optMovtoVariavel.Size = New System.Drawing.Size(337, 18)
        Me.optMovtoVariavel.TabIndex = 4
        Me.optMovtoVariavel.Text = "Somente &Movimento Variável de Complementar com Encargos"
        Me.optMovtoVariavel.UseVisualStyleBackColor = False
        Me.optMovtoVariavel.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(426, 229)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 19)
        Me.cmdCancela.TabIndex = 11
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = Global.VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BackStyle = Global.VBLibrary.Threed.Constants_BackStyle.ssTransparent
        Me.pnlPercentual.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlPercentual.FloodColor = System.Drawing.Color.CornflowerBlue
        Me.pnlPercentual.FloodShowPct = True
        Me.pnlPercentual.FloodType = Global.VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(24, 227)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.ssTile
        Me.pnlPercentual.Size = New System.Drawing.Size(399, 23)
        Me.pnlPercentual.TabIndex = 7
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(144, 50)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(188, 21)
        Me.cboTipoCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 0
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "Data Até:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataAte.Enabled = False
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(246, 83)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataAte.Size = New System.Drawing.Size(139, 20)
        Me.mskDataAte.TabIndex = 2
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "Data De:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataDe.Enabled = False
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(92, 83)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataDe.Size = New System.Drawing.Size(135, 20)
        Me.mskDataDe.TabIndex = 1
        '
        'pnlFuncionario
        '
        Me.pnlFuncionario.Alignment = Global.VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.pnlFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFuncionario.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.pnlFuncionario.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFuncionario.Location = New System.Drawing.Point(24, 193)
        Me.pnlFuncionario.Name = "pnlFuncionario"
        Me.pnlFuncionario.Size = New System.Drawing.Size(455, 23)
        Me.pnlFuncionario.TabIndex = 8
        Me.pnlFuncionario.Text = "Inicializando"
        Me.pnlFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlFuncionario.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Calcula"
        SuButtonBarButton5.AccessKey = "F"
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Consulta a Ficha Financeira"
        SuButtonBarButton6.AccessKey = "S"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Seleciona"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(510, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(39, 54)
        Me.Label1.Name = "Label1_000"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Tipo de Rescisão:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCalculoRescisao
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(510, 259)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.OptMovtoInformado)
        Me.Controls.Add(Me.optSalarioRetroativo)
        Me.Controls.Add(Me.optSalarioIndicador)
        Me.Controls.Add(Me.optMovtoVariavel)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskDataAte)
        Me.Controls.Add(Me.mskDataDe)
        Me.Controls.Add(Me.pnlFuncionario)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 167100
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(189, 365)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCalculoRescisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuCalculosF"
        Me.Text = "Cálculo da Rescisão"
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents OptMovtoInformado As SUControls.SUOptionButton
    Public WithEvents optSalarioRetroativo As SUControls.SUOptionButton
    Public WithEvents optSalarioIndicador As SUControls.SUOptionButton
    Public WithEvents optMovtoVariavel As SUControls.SUOptionButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents pnlFuncionario As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
