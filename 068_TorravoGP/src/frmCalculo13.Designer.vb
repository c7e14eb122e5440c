<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculo13
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculo13))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskDataAte = New SUControls.SUMask()
        Me.mskDataDe = New SUControls.SUMask()
        Me.pnlFuncionario = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1_000 = New SUControls.SULabel()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(410, 182)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 19)
        Me.cmdCancela.TabIndex = 7
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = CType(7, Short)
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BackStyle = CType(0, Short)
        Me.pnlPercentual.BorderStyle = CType(1, Short)
        Me.pnlPercentual.FloodColor = System.Drawing.Color.CornflowerBlue
        Me.pnlPercentual.FloodShowPct = True
        Me.pnlPercentual.FloodType = CType(1, Short)
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(12, 180)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = CType(2, Short)
        Me.pnlPercentual.Size = New System.Drawing.Size(395, 23)
        Me.pnlPercentual.TabIndex = 0
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(144, 48)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(188, 21)
        Me.cboTipoCalculo.Style = CType(2, Short)
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "Data Até:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataAte.Enabled = False
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(88, 116)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataAte.Size = New System.Drawing.Size(139, 20)
        Me.mskDataAte.TabIndex = 4
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "Data De:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataDe.Enabled = False
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(92, 86)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataDe.Size = New System.Drawing.Size(135, 20)
        Me.mskDataDe.TabIndex = 3
        '
        'pnlFuncionario
        '
        Me.pnlFuncionario.Alignment = CType(7, Short)
        Me.pnlFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFuncionario.BackStyle = CType(0, Short)
        Me.pnlFuncionario.BorderStyle = CType(1, Short)
        Me.pnlFuncionario.FloodType = CType(0, Short)
        Me.pnlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFuncionario.Location = New System.Drawing.Point(12, 143)
        Me.pnlFuncionario.Name = "pnlFuncionario"
        Me.pnlFuncionario.PictureBackgroundStyle = CType(2, Short)
        Me.pnlFuncionario.Size = New System.Drawing.Size(451, 23)
        Me.pnlFuncionario.TabIndex = 2
        Me.pnlFuncionario.Text = "Inicializando"
        Me.pnlFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlFuncionario.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Calcula"
        SuButtonBarButton2.AccessKey = "F"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Consulta da Ficha"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(476, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = CType(0, Short)
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(46, 52)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(98, 13)
        Me.Label1_000.TabIndex = 6
        Me.Label1_000.Text = "Tipo de Cálculo:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCalculo13
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(476, 211)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskDataAte)
        Me.Controls.Add(Me.mskDataDe)
        Me.Controls.Add(Me.pnlFuncionario)
        Me.Controls.Add(Me.Label1_000)
        Me.HelpContextID = 149000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(265, 367)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCalculo13"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuCalculosF"
        Me.Text = "Cálculo do 13° Salário"
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents pnlFuncionario As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1_000 As SUControls.SULabel
End Class
