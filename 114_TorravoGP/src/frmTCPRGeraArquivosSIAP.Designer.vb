<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRGeraArquivosSIAP
    Inherits Torravo.GP.frmBase

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)

        Try
            If disposing Then
                If Not (components Is Nothing) Then

                    components.Dispose()
                End If
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'OBSERVAçãO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCPRGeraArquivosSIAP))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraGeraArquivos = New SUControls.SUFrame()
        Me.chkHistFuncional = New SUControls.SUCheckBox()
        Me.chkFolha = New SUControls.SUCheckBox()
        Me.chkInscritos = New SUControls.SUCheckBox()
        Me.chkBaseCalculoVerba = New SUControls.SUCheckBox()
        Me.chkVerba = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.txtNMArquivo = New SUControls.SUDirListBox()
        Me.Drive1 = New SUControls.SUDriveListBox()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblDestinoArquivo_001 = New SUControls.SULabel()
        Me.fraGeraArquivos.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraGeraArquivos
        '
        Me.fraGeraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeraArquivos.Controls.Add(Me.chkHistFuncional)
        Me.fraGeraArquivos.Controls.Add(Me.chkFolha)
        Me.fraGeraArquivos.Controls.Add(Me.chkInscritos)
        Me.fraGeraArquivos.Controls.Add(Me.chkBaseCalculoVerba)
        Me.fraGeraArquivos.Controls.Add(Me.chkVerba)
        Me.fraGeraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeraArquivos.Location = New System.Drawing.Point(10, 50)
        Me.fraGeraArquivos.Name = "fraGeraArquivos"
        Me.fraGeraArquivos.Size = New System.Drawing.Size(397, 156)
        Me.fraGeraArquivos.TabIndex = 0
        Me.fraGeraArquivos.TabStop = False
        Me.fraGeraArquivos.Text = "Gera Arquivos"
        '
        'chkHistFuncional
        '
        Me.chkHistFuncional.AutoSize = True
        Me.chkHistFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistFuncional.Location = New System.Drawing.Point(40, 120)
        Me.chkHistFuncional.Name = "chkHistFuncional"
        Me.chkHistFuncional.Size = New System.Drawing.Size(116, 17)
        Me.chkHistFuncional.TabIndex = 11
        Me.chkHistFuncional.Text = "&Histórico Funcional"
        Me.chkHistFuncional.UseVisualStyleBackColor = False
        '
        'chkFolha
        '
        Me.chkFolha.AutoSize = True
        Me.chkFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha.Location = New System.Drawing.Point(40, 95)
        Me.chkFolha.Name = "chkFolha"
        Me.chkFolha.Size = New System.Drawing.Size(52, 17)
        Me.chkFolha.TabIndex = 3
        Me.chkFolha.Text = "&Folha"
        Me.chkFolha.UseVisualStyleBackColor = False
        '
        'chkInscritos
        '
        Me.chkInscritos.AutoSize = True
        Me.chkInscritos.BackColor = System.Drawing.SystemColors.Control
        Me.chkInscritos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInscritos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInscritos.Location = New System.Drawing.Point(40, 72)
        Me.chkInscritos.Name = "chkInscritos"
        Me.chkInscritos.Size = New System.Drawing.Size(65, 17)
        Me.chkInscritos.TabIndex = 2
        Me.chkInscritos.Text = "&Inscritos"
        Me.chkInscritos.UseVisualStyleBackColor = False
        '
        'chkBaseCalculoVerba
        '
        Me.chkBaseCalculoVerba.AutoSize = True
        Me.chkBaseCalculoVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkBaseCalculoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBaseCalculoVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBaseCalculoVerba.Location = New System.Drawing.Point(40, 48)
        Me.chkBaseCalculoVerba.Name = "chkBaseCalculoVerba"
        Me.chkBaseCalculoVerba.Size = New System.Drawing.Size(149, 17)
        Me.chkBaseCalculoVerba.TabIndex = 1
        Me.chkBaseCalculoVerba.Text = "&Base de Cálculo da Verba"
        Me.chkBaseCalculoVerba.UseVisualStyleBackColor = False
        '
        'chkVerba
        '
        Me.chkVerba.AutoSize = True
        Me.chkVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerba.Location = New System.Drawing.Point(40, 26)
        Me.chkVerba.Name = "chkVerba"
        Me.chkVerba.Size = New System.Drawing.Size(54, 17)
        Me.chkVerba.TabIndex = 0
        Me.chkVerba.Text = "&Verba"
        Me.chkVerba.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(349, 364)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.Location = New System.Drawing.Point(14, 263)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(393, 96)
        Me.txtNMArquivo.TabIndex = 5
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.Location = New System.Drawing.Point(14, 231)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(393, 21)
        Me.Drive1.TabIndex = 4
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(17, 365)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Scaled
        Me.pnlAviso.Size = New System.Drawing.Size(327, 21)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para SIAP"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(418, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'lblDestinoArquivo_001
        '
        Me.lblDestinoArquivo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDestinoArquivo_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDestinoArquivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestinoArquivo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDestinoArquivo_001.Location = New System.Drawing.Point(10, 211)
        Me.lblDestinoArquivo_001.Name = "lblDestinoArquivo_001"
        Me.lblDestinoArquivo_001.Size = New System.Drawing.Size(102, 17)
        Me.lblDestinoArquivo_001.TabIndex = 9
        Me.lblDestinoArquivo_001.Text = "Destino do Arquivo:"
        Me.lblDestinoArquivo_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTCPRGeraArquivosSIAP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(418, 390)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraGeraArquivos)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.Drive1)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lblDestinoArquivo_001)
        Me.HelpContextID = 837000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(576, 179)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCPRGeraArquivosSIAP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SIAP"
        Me.fraGeraArquivos.ResumeLayout(False)
        Me.fraGeraArquivos.PerformLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraGeraArquivos As SUControls.SUFrame
    Public WithEvents chkHistFuncional As SUControls.SUCheckBox
    Public WithEvents chkFolha As SUControls.SUCheckBox
    Public WithEvents chkInscritos As SUControls.SUCheckBox
    Public WithEvents chkBaseCalculoVerba As SUControls.SUCheckBox
    Public WithEvents chkVerba As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents txtNMArquivo As SUControls.SUDirListBox
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblDestinoArquivo_001 As SUControls.SULabel
End Class
