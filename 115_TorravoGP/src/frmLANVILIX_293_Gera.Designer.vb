<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIX_293_Gera
    Inherits frmBase

    Public WithEvents cboPoder As SUControls.SUComboBox
    Public WithEvents mskUnidadeAuditada As SUControls.SUMask
    Public WithEvents Frame3D1_002 As SUControls.SUFrame
    Public WithEvents chkServidor As SUControls.SUCheckBox
    Public WithEvents chkFolha As SUControls.SUCheckBox
    Public WithEvents chkLancamento As SUControls.SUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents DriveArquivo As SUControls.SUDriveListBox
    Public WithEvents DirArquivo As SUControls.SUDirListBox
    Public WithEvents lblPoder As SUControls.SULabel

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANVILIX_293_Gera))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboPoder = New SUControls.SUComboBox()
        Me.mskUnidadeAuditada = New SUControls.SUMask()
        Me.Frame3D1_002 = New SUControls.SUFrame()
        Me.chkServidor = New SUControls.SUCheckBox()
        Me.chkFolha = New SUControls.SUCheckBox()
        Me.chkLancamento = New SUControls.SUCheckBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.DriveArquivo = New SUControls.SUDriveListBox()
        Me.DirArquivo = New SUControls.SUDirListBox()
        Me.lblPoder = New SUControls.SULabel()
        CType(Me.mskUnidadeAuditada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_002.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboPoder
        '
        Me.cboPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPoder.Location = New System.Drawing.Point(136, 44)
        Me.cboPoder.Name = "cboPoder"
        Me.cboPoder.Size = New System.Drawing.Size(257, 21)
        Me.cboPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPoder.TabIndex = 1
        '
        'mskUnidadeAuditada
        '
        Me.mskUnidadeAuditada.Caption = "Unidade Auditada:"
        Me.mskUnidadeAuditada.ConsiderNullAsZero = False
        Me.mskUnidadeAuditada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUnidadeAuditada.KeyPreview = True
        Me.mskUnidadeAuditada.Location = New System.Drawing.Point(40, 96)
        Me.mskUnidadeAuditada.MaxLength = 6
        Me.mskUnidadeAuditada.Name = "mskUnidadeAuditada"
        Me.mskUnidadeAuditada.Size = New System.Drawing.Size(165, 20)
        Me.mskUnidadeAuditada.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.mskUnidadeAuditada, "Conforme Tabela 1")
        '
        'Frame3D1_002
        '
        Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_002.Controls.Add(Me.chkServidor)
        Me.Frame3D1_002.Controls.Add(Me.chkFolha)
        Me.Frame3D1_002.Controls.Add(Me.chkLancamento)
        Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_002.Location = New System.Drawing.Point(8, 124)
        Me.Frame3D1_002.Name = "Frame3D1_002"
        Me.Frame3D1_002.Size = New System.Drawing.Size(421, 105)
        Me.Frame3D1_002.TabIndex = 4
        Me.Frame3D1_002.TabStop = False
        Me.Frame3D1_002.Text = "Arquivos"
        '
        'chkServidor
        '
        Me.chkServidor.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor.Location = New System.Drawing.Point(56, 20)
        Me.chkServidor.Name = "chkServidor"
        Me.chkServidor.Size = New System.Drawing.Size(143, 18)
        Me.chkServidor.TabIndex = 4
        Me.chkServidor.Text = "&Servidor"
        Me.chkServidor.UseVisualStyleBackColor = False
        '
        'chkFolha
        '
        Me.chkFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha.Location = New System.Drawing.Point(56, 45)
        Me.chkFolha.Name = "chkFolha"
        Me.chkFolha.Size = New System.Drawing.Size(143, 18)
        Me.chkFolha.TabIndex = 5
        Me.chkFolha.Text = "&Folha"
        Me.chkFolha.UseVisualStyleBackColor = False
        '
        'chkLancamento
        '
        Me.chkLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLancamento.Location = New System.Drawing.Point(56, 71)
        Me.chkLancamento.Name = "chkLancamento"
        Me.chkLancamento.Size = New System.Drawing.Size(143, 18)
        Me.chkLancamento.TabIndex = 6
        Me.chkLancamento.Text = "&Lançamento"
        Me.chkLancamento.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Referência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(32, 72)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskdtCompetencia.Size = New System.Drawing.Size(187, 20)
        Me.mskdtCompetencia.TabIndex = 2
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.msk3States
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(438, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.DriveArquivo)
        Me.Frame3D2.Controls.Add(Me.DirArquivo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 240)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(422, 153)
        Me.Frame3D2.TabIndex = 7
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Destino do Arquivo"
        '
        'DriveArquivo
        '
        Me.DriveArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriveArquivo.Location = New System.Drawing.Point(21, 20)
        Me.DriveArquivo.Name = "DriveArquivo"
        Me.DriveArquivo.Size = New System.Drawing.Size(385, 21)
        Me.DriveArquivo.TabIndex = 7
        '
        'DirArquivo
        '
        Me.DirArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirArquivo.Location = New System.Drawing.Point(21, 53)
        Me.DirArquivo.Name = "DirArquivo"
        Me.DirArquivo.Size = New System.Drawing.Size(386, 96)
        Me.DirArquivo.TabIndex = 8
        '
        'lblPoder
        '
        Me.lblPoder.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoder.Location = New System.Drawing.Point(74, 48)
        Me.lblPoder.Name = "lblPoder"
        Me.lblPoder.Size = New System.Drawing.Size(55, 17)
        Me.lblPoder.TabIndex = 11
        Me.lblPoder.Text = "Poder:"
        Me.lblPoder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLANVILIX_293_Gera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(438, 400)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboPoder)
        Me.Controls.Add(Me.mskUnidadeAuditada)
        Me.Controls.Add(Me.Frame3D1_002)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.lblPoder)
        Me.HelpContextID = 959000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(314, 128)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIX_293_Gera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo Deliberação-293"
        CType(Me.mskUnidadeAuditada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_002.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
