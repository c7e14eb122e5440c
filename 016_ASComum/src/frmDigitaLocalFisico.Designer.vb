<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDigitaLocalFisico
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDigitaLocalFisico))
        Me.cmdOk = New SUControls.SUCommandButton()
        Me.cmdCancelar = New SUControls.SUCommandButton()
        Me.mskcdLocalFisico = New SUControls.SUMask()
        Me.lblNmProduto = New SUControls.SULabel()
        Me.lblnmLocalFisico = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskcdLocalFisico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.HelpContextID = 106010030
        Me.cmdOk.Location = New System.Drawing.Point(152, 132)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(81, 21)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelar.HelpContextID = 106010030
        Me.cmdCancelar.Location = New System.Drawing.Point(248, 132)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancelar.TabIndex = 4
        Me.cmdCancelar.Text = "&Cancelar"
        '
        'mskcdLocalFisico
        '
        Me.mskcdLocalFisico.Caption = "Local Físico:"
        Me.mskcdLocalFisico.ConsiderNullAsZero = False
        Me.mskcdLocalFisico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdLocalFisico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalFisico.HelpButton = True
        Me.mskcdLocalFisico.HelpContextID = 106010030
        Me.mskcdLocalFisico.Location = New System.Drawing.Point(8, 88)
        Me.mskcdLocalFisico.Mask = "######"
        Me.mskcdLocalFisico.MaxLength = 6
        Me.mskcdLocalFisico.Name = "mskcdLocalFisico"
        Me.mskcdLocalFisico.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdLocalFisico.Size = New System.Drawing.Size(140, 19)
        Me.mskcdLocalFisico.TabIndex = 1
        Me.mskcdLocalFisico.Text = ""
        '
        'lblNmProduto
        '
        Me.lblNmProduto.Alignment = Global.VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblNmProduto.AutoSize = False
        Me.lblNmProduto.BackColor = System.Drawing.Color.White
        Me.lblNmProduto.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblNmProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmProduto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmProduto.Location = New System.Drawing.Point(12, 56)
        Me.lblNmProduto.Name = "lblNmProduto"
        Me.lblNmProduto.Size = New System.Drawing.Size(313, 13)
        Me.lblNmProduto.TabIndex = 0
        Me.lblNmProduto.Text = "Local Físico:"
        '
        'lblnmLocalFisico
        '
        Me.lblnmLocalFisico.AutoSize = True
        Me.lblnmLocalFisico.BackColor = System.Drawing.Color.White
        Me.lblnmLocalFisico.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblnmLocalFisico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmLocalFisico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmLocalFisico.Location = New System.Drawing.Point(148, 90)
        Me.lblnmLocalFisico.Name = "lblnmLocalFisico"
        Me.lblnmLocalFisico.Size = New System.Drawing.Size(173, 13)
        Me.lblnmLocalFisico.TabIndex = 2
        Me.lblnmLocalFisico.Text = " "
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 45)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Para prosseguir com o processo, será necessário informar um local físico, para o " &
    "qual serão geradas as movimentações já existentes para o produto:"
        '
        'frmDigitaLocalFisico
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(342, 163)
        Me.HelpContextID = 106010030
        Me.Location = New System.Drawing.Point(46, 119)
        Me.MaxButton = False
        Me.Name = "frmDigitaLocalFisico"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Local Físico"
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.mskcdLocalFisico)
        Me.Controls.Add(Me.lblNmProduto)
        Me.Controls.Add(Me.lblnmLocalFisico)
        Me.Controls.Add(Me.Label1)
        CType(Me.mskcdLocalFisico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdOk As SUControls.SUCommandButton
    Public WithEvents cmdCancelar As SUControls.SUCommandButton
    Public WithEvents mskcdLocalFisico As SUControls.SUMask
    Public WithEvents lblNmProduto As SUControls.SULabel
    Public WithEvents lblnmLocalFisico As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
