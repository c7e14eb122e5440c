<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracao_TCEES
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguracao_TCEES))
        Me.DriveIAESEXE = New SUControls.SUDriveListBox
        Me.DirDiretorioIAESEXE = New SUControls.SUDirListBox
        Me.mskMaskAno = New SUControls.SUMask
        Me.drvUnidade = New SUControls.SUDriveListBox
        Me.dirDiretorioCPODBC = New SUControls.SUDirListBox
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.cmdOK = New SUControls.SUCommandButton
        Me.lblIaesExe = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.lblExercicio = New SUControls.SULabel
        Me.lblInfo = New SUControls.SULabel
        Me.lblNmBanco = New SUControls.SULabel
        CType(Me.DriveIAESEXE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DirDiretorioIAESEXE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMaskAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dirDiretorioCPODBC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DriveIAESEXE
        '
        Me.DriveIAESEXE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriveIAESEXE.HelpContextID = 30050
        Me.DriveIAESEXE.Location = New System.Drawing.Point(8, 432)
        Me.DriveIAESEXE.Name = "DriveIAESEXE"
        Me.DriveIAESEXE.Size = New System.Drawing.Size(439, 21)
        Me.DriveIAESEXE.TabIndex = 9
        '
        'DirDiretorioIAESEXE
        '
        Me.DirDiretorioIAESEXE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirDiretorioIAESEXE.HelpContextID = 30049
        Me.DirDiretorioIAESEXE.Location = New System.Drawing.Point(8, 286)
        Me.DirDiretorioIAESEXE.Name = "DirDiretorioIAESEXE"
        Me.DirDiretorioIAESEXE.Size = New System.Drawing.Size(438, 141)
        Me.DirDiretorioIAESEXE.TabIndex = 8
        '
        'mskMaskAno
        '
        Me.mskMaskAno.ConsiderNullAsZero = False
        Me.mskMaskAno.DataType = SUControls.SUMaskDataType.Integer
        Me.mskMaskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMaskAno.KeyPreview = True
        Me.mskMaskAno.Location = New System.Drawing.Point(98, 5)
        Me.mskMaskAno.Mask = "YYYY"
        Me.mskMaskAno.Name = "mskMaskAno"
        Me.mskMaskAno.Size = New System.Drawing.Size(39, 20)
        Me.mskMaskAno.TabIndex = 1
        '
        'drvUnidade
        '
        Me.drvUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.drvUnidade.HelpContextID = 30050
        Me.drvUnidade.Location = New System.Drawing.Point(8, 213)
        Me.drvUnidade.Name = "drvUnidade"
        Me.drvUnidade.Size = New System.Drawing.Size(439, 21)
        Me.drvUnidade.TabIndex = 5
        '
        'dirDiretorioCPODBC
        '
        Me.dirDiretorioCPODBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dirDiretorioCPODBC.HelpContextID = 30049
        Me.dirDiretorioCPODBC.Location = New System.Drawing.Point(8, 65)
        Me.dirDiretorioCPODBC.Name = "dirDiretorioCPODBC"
        Me.dirDiretorioCPODBC.Size = New System.Drawing.Size(438, 141)
        Me.dirDiretorioCPODBC.TabIndex = 4
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(227, 464)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(79, 21)
        Me.cmdCancela.TabIndex = 11
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(130, 464)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblIaesExe
        '
        Me.lblIaesExe.BackColor = System.Drawing.SystemColors.Control
        Me.lblIaesExe.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblIaesExe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIaesExe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIaesExe.Location = New System.Drawing.Point(226, 272)
        Me.lblIaesExe.Name = "lblIaesExe"
        Me.lblIaesExe.Size = New System.Drawing.Size(219, 15)
        Me.lblIaesExe.TabIndex = 7
        Me.lblIaesExe.Text = "IAES.EXE"
        Me.lblIaesExe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(440, 30)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Informe a Localização do Arquivo IAES.EXE utilizado para abrir o módulo Prestação" & _
            " de Contas."
        '
        'lblExercicio
        '
        Me.lblExercicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExercicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExercicio.Location = New System.Drawing.Point(10, 7)
        Me.lblExercicio.Name = "lblExercicio"
        Me.lblExercicio.Size = New System.Drawing.Size(82, 19)
        Me.lblExercicio.TabIndex = 0
        Me.lblExercicio.Text = "Ano do Exercício:"
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(10, 32)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(439, 14)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "Informe a Localização do Arquivo CPODBCL.INI Utilizado pelo Sistema {0}"
        '
        'lblNmBanco
        '
        Me.lblNmBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmBanco.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblNmBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmBanco.Location = New System.Drawing.Point(226, 51)
        Me.lblNmBanco.Name = "lblNmBanco"
        Me.lblNmBanco.Size = New System.Drawing.Size(219, 15)
        Me.lblNmBanco.TabIndex = 3
        Me.lblNmBanco.Text = "cpODBC.INI"
        Me.lblNmBanco.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConfiguracao_TCEES
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(456, 490)
        Me.Controls.Add(Me.DriveIAESEXE)
        Me.Controls.Add(Me.DirDiretorioIAESEXE)
        Me.Controls.Add(Me.mskMaskAno)
        Me.Controls.Add(Me.drvUnidade)
        Me.Controls.Add(Me.dirDiretorioCPODBC)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblIaesExe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblExercicio)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblNmBanco)
        Me.HelpContextID = 992000000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(443, 243)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracao_TCEES"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Configuração da Prestação de Contas do TCE-ES"
        CType(Me.DriveIAESEXE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DirDiretorioIAESEXE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMaskAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dirDiretorioCPODBC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DriveIAESEXE As SUControls.SUDriveListBox
    Public WithEvents DirDiretorioIAESEXE As SUControls.SUDirListBox
    Public WithEvents mskMaskAno As SUControls.SUMask
    Public WithEvents drvUnidade As SUControls.SUDriveListBox
    Public WithEvents dirDiretorioCPODBC As SUControls.SUDirListBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents lblIaesExe As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblExercicio As SUControls.SULabel
    Public WithEvents lblInfo As SUControls.SULabel
    Public WithEvents lblNmBanco As SUControls.SULabel

End Class
