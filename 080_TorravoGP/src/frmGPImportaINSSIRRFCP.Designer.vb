<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPImportaINSSIRRFCP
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPImportaINSSIRRFCP))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDiretorioArquivoCpCetilIni = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.txtDiretorioArquivoCpODBCIni = New SUControls.SUMask()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDiretorioArquivoCpCetilIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDiretorioArquivoCpODBCIni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = 7
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = 0
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(104, 125)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = 2
        Me.pnlAviso.Size = New System.Drawing.Size(444, 21)
        Me.pnlAviso.TabIndex = 1
        Me.pnlAviso.Text = "Aguarde... Atualizando"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Exercício:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(104, 43)
        Me.mskDtDe.Mask = "YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = 4
        Me.mskDtDe.Size = New System.Drawing.Size(99, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "E"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(653, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'txtDiretorioArquivoCpCetilIni
        '
        Me.txtDiretorioArquivoCpCetilIni.Caption = "Localização do cpCetil.ini:"
        Me.txtDiretorioArquivoCpCetilIni.ConsiderNullAsZero = False
        Me.txtDiretorioArquivoCpCetilIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiretorioArquivoCpCetilIni.HelpButton = True
        Me.txtDiretorioArquivoCpCetilIni.KeyPreview = True
        Me.txtDiretorioArquivoCpCetilIni.Location = New System.Drawing.Point(28, 70)
        Me.txtDiretorioArquivoCpCetilIni.MaxLength = 50
        Me.txtDiretorioArquivoCpCetilIni.Name = "txtDiretorioArquivoCpCetilIni"
        Me.txtDiretorioArquivoCpCetilIni.Size = New System.Drawing.Size(577, 20)
        Me.txtDiretorioArquivoCpCetilIni.TabIndex = 3
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'txtDiretorioArquivoCpODBCIni
        '
        Me.txtDiretorioArquivoCpODBCIni.Caption = "Localização do cpODBC.ini:"
        Me.txtDiretorioArquivoCpODBCIni.ConsiderNullAsZero = False
        Me.txtDiretorioArquivoCpODBCIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiretorioArquivoCpODBCIni.HelpButton = True
        Me.txtDiretorioArquivoCpODBCIni.KeyPreview = True
        Me.txtDiretorioArquivoCpODBCIni.Location = New System.Drawing.Point(16, 96)
        Me.txtDiretorioArquivoCpODBCIni.MaxLength = 50
        Me.txtDiretorioArquivoCpODBCIni.Name = "txtDiretorioArquivoCpODBCIni"
        Me.txtDiretorioArquivoCpODBCIni.Size = New System.Drawing.Size(589, 20)
        Me.txtDiretorioArquivoCpODBCIni.TabIndex = 4
        '
        'frmGPImportaINSSIRRFCP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(653, 155)
        Me.Controls.Add(Me.txtDiretorioArquivoCpODBCIni)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.txtDiretorioArquivoCpCetilIni)
        Me.HelpContextID = 925000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(132, 98)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGPImportaINSSIRRFCP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importar Dados de IRRF de Terceiros para DIRF"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDiretorioArquivoCpCetilIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDiretorioArquivoCpODBCIni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDiretorioArquivoCpCetilIni As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents txtDiretorioArquivoCpODBCIni As SUControls.SUMask
End Class
