<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginDominioJalbenia
    Inherits SUControls.SUForm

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
        Me.mskUsuario = New SUControls.SUMask()
        Me.mskSenha = New SUControls.SUMask()
        Me.pnlInfo = New SUControls.SUPanel()
        Me.lblInfo = New SUControls.SULabel()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskUsuario
        '
        Me.mskUsuario.Caption = "Usuário:"
        Me.mskUsuario.Enabled = False
        Me.mskUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUsuario.KeyPreview = True
        Me.mskUsuario.Location = New System.Drawing.Point(58, 51)
        Me.mskUsuario.MaxLength = 32767
        Me.mskUsuario.Name = "mskUsuario"
        Me.mskUsuario.Size = New System.Drawing.Size(214, 20)
        Me.mskUsuario.TabIndex = 0
        '
        'mskSenha
        '
        Me.mskSenha.Caption = "Senha:"
        Me.mskSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSenha.KeyPreview = True
        Me.mskSenha.Location = New System.Drawing.Point(62, 77)
        Me.mskSenha.MaxLength = 32767
        Me.mskSenha.Name = "mskSenha"
        Me.mskSenha.PasswordChar = "*"
        Me.mskSenha.Size = New System.Drawing.Size(210, 20)
        Me.mskSenha.TabIndex = 1
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(342, 45)
        Me.pnlInfo.TabIndex = 8
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(340, 43)
        Me.lblInfo.TabIndex = 8
        Me.lblInfo.Text = "Atenção: O acesso a esta funcionalidade é restrito." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Insira sua senha de acesso ao domínio da GARMETIX p" & _
    "ara prosseguir."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 990010000
        Me.cmdOK.Location = New System.Drawing.Point(106, 106)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 24)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "&Entra"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 990010000
        Me.cmdCancela.Location = New System.Drawing.Point(193, 106)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(79, 24)
        Me.cmdCancela.TabIndex = 10
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.ClientSize = New System.Drawing.Size(342, 137)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.mskSenha)
        Me.Controls.Add(Me.mskUsuario)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Autenticação"
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mskUsuario As SUControls.SUMask
    Friend WithEvents mskSenha As SUControls.SUMask
    Friend WithEvents pnlInfo As SUControls.SUPanel
    Friend WithEvents lblInfo As SUControls.SULabel
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
End Class
