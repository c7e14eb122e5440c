<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAviso
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.cmdCalcula = New SUControls.SUCommandButton()
        Me.pnlFuncionario = New SUControls.SUSSPanel()
        Me.msksqContrato = New SUControls.SUMask()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        CType(Me.msksqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.Alignment_MiddleCenter
        Me.pnlPercentual.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.Flood_Off
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(80, 38)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Background_Tiled
        Me.pnlPercentual.Size = New System.Drawing.Size(19, 19)
        Me.pnlPercentual.TabIndex = 5
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'cmdCalcula
        '
        Me.cmdCalcula.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalcula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalcula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalcula.Location = New System.Drawing.Point(56, 38)
        Me.cmdCalcula.Name = "cmdCalcula"
        Me.cmdCalcula.Size = New System.Drawing.Size(13, 18)
        Me.cmdCalcula.TabIndex = 4
        Me.cmdCalcula.TabStop = False
        Me.cmdCalcula.UseVisualStyleBackColor = False
        Me.cmdCalcula.Visible = False
        '
        'pnlFuncionario
        '
        Me.pnlFuncionario.Alignment = VBLibrary.Threed.Constants_Alignment.Alignment_MiddleCenter
        Me.pnlFuncionario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlFuncionario.FloodType = VBLibrary.Threed.Constants_FloodType.Flood_Off
        Me.pnlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFuncionario.Location = New System.Drawing.Point(26, 38)
        Me.pnlFuncionario.Name = "pnlFuncionario"
        Me.pnlFuncionario.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Background_Tiled
        Me.pnlFuncionario.Size = New System.Drawing.Size(19, 19)
        Me.pnlFuncionario.TabIndex = 3
        Me.pnlFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlFuncionario.Visible = False
        '
        'msksqContrato
        '
        Me.msksqContrato.ConsiderNullAsZero = False
        Me.msksqContrato.DataType = SUControls.SUMaskDataType.suInteger
        Me.msksqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqContrato.KeyPreview = True
        Me.msksqContrato.Location = New System.Drawing.Point(0, 67)
        Me.msksqContrato.Mask = "##"
        Me.msksqContrato.Name = "msksqContrato"
        Me.msksqContrato.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.msksqContrato.Size = New System.Drawing.Size(23, 20)
        Me.msksqContrato.TabIndex = 2
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(489, 12)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 18)
        Me.cmdCancela.TabIndex = 1
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Alignment_MiddleCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.Flood_Off
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(13, 12)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Background_Tiled
        Me.pnlAviso.Size = New System.Drawing.Size(476, 18)
        Me.pnlAviso.TabIndex = 0
        Me.pnlAviso.Text = "Aguarde... Processando "
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAviso
        '
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.VbFixedNone
        Me.ClientSize = New System.Drawing.Size(563, 46)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.cmdCalcula)
        Me.Controls.Add(Me.pnlFuncionario)
        Me.Controls.Add(Me.msksqContrato)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlAviso)
        Me.HelpContextID = 195000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(180, 168)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmAviso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.msksqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents cmdCalcula As SUControls.SUCommandButton
    Public WithEvents pnlFuncionario As SUControls.SUSSPanel
    Public WithEvents msksqContrato As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
