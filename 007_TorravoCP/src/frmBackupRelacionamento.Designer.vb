<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackupRelacionamento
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtNumeroVersao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtDataBackup = New SUControls.SUMask
        Me.txtDataUltimaAlt = New SUControls.SUMask
        Me.txtQuantidadeReg = New SUControls.SUMask
        Me.btnConsulta = New System.Windows.Forms.Button
        CType(Me.txtNumeroVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDataBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDataUltimaAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQuantidadeReg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNumeroVersao
        '
        Me.txtNumeroVersao.Caption = "Versão:"
        Me.txtNumeroVersao.CausesValidation = False
        Me.txtNumeroVersao.ConsiderNullAsZero = False
        Me.txtNumeroVersao.Enabled = False
        Me.txtNumeroVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroVersao.KeyPreview = True
        Me.txtNumeroVersao.Location = New System.Drawing.Point(73, 69)
        Me.txtNumeroVersao.MaxLength = 30
        Me.txtNumeroVersao.Name = "txtNumeroVersao"
        Me.txtNumeroVersao.Size = New System.Drawing.Size(108, 20)
        Me.txtNumeroVersao.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(499, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'txtDataBackup
        '
        Me.txtDataBackup.Caption = "Data Backup:"
        Me.txtDataBackup.CausesValidation = False
        Me.txtDataBackup.ConsiderNullAsZero = False
        Me.txtDataBackup.Enabled = False
        Me.txtDataBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataBackup.KeyPreview = True
        Me.txtDataBackup.Location = New System.Drawing.Point(206, 69)
        Me.txtDataBackup.MaxLength = 30
        Me.txtDataBackup.Name = "txtDataBackup"
        Me.txtDataBackup.Size = New System.Drawing.Size(202, 20)
        Me.txtDataBackup.TabIndex = 3
        '
        'txtDataUltimaAlt
        '
        Me.txtDataUltimaAlt.Caption = "Ultima Alteração:"
        Me.txtDataUltimaAlt.CausesValidation = False
        Me.txtDataUltimaAlt.ConsiderNullAsZero = False
        Me.txtDataUltimaAlt.Enabled = False
        Me.txtDataUltimaAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataUltimaAlt.KeyPreview = True
        Me.txtDataUltimaAlt.Location = New System.Drawing.Point(194, 95)
        Me.txtDataUltimaAlt.MaxLength = 30
        Me.txtDataUltimaAlt.Name = "txtDataUltimaAlt"
        Me.txtDataUltimaAlt.Size = New System.Drawing.Size(152, 20)
        Me.txtDataUltimaAlt.TabIndex = 4
        '
        'txtQuantidadeReg
        '
        Me.txtQuantidadeReg.Caption = "Quantidade Registro:"
        Me.txtQuantidadeReg.CausesValidation = False
        Me.txtQuantidadeReg.ConsiderNullAsZero = False
        Me.txtQuantidadeReg.Enabled = False
        Me.txtQuantidadeReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuantidadeReg.KeyPreview = True
        Me.txtQuantidadeReg.Location = New System.Drawing.Point(9, 95)
        Me.txtQuantidadeReg.MaxLength = 30
        Me.txtQuantidadeReg.Name = "txtQuantidadeReg"
        Me.txtQuantidadeReg.Size = New System.Drawing.Size(172, 20)
        Me.txtQuantidadeReg.TabIndex = 5
        '
        'btnConsulta
        '
        Me.btnConsulta.Location = New System.Drawing.Point(12, 40)
        Me.btnConsulta.Name = "btnConsulta"
        Me.btnConsulta.Size = New System.Drawing.Size(64, 23)
        Me.btnConsulta.TabIndex = 6
        Me.btnConsulta.Text = "Consulta"
        Me.btnConsulta.UseVisualStyleBackColor = True
        '
        'frmBackupRelacionamento
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(499, 137)
        Me.Controls.Add(Me.btnConsulta)
        Me.Controls.Add(Me.txtQuantidadeReg)
        Me.Controls.Add(Me.txtDataUltimaAlt)
        Me.Controls.Add(Me.txtDataBackup)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtNumeroVersao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(57, 144)
        Me.MaxButton = False
        Me.Name = "frmBackupRelacionamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Backup Relacionamento"
        CType(Me.txtNumeroVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDataBackup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDataUltimaAlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQuantidadeReg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtNumeroVersao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDataBackup As SUControls.SUMask
    Public WithEvents txtDataUltimaAlt As SUControls.SUMask
    Public WithEvents txtQuantidadeReg As SUControls.SUMask
    Friend WithEvents btnConsulta As System.Windows.Forms.Button
End Class
