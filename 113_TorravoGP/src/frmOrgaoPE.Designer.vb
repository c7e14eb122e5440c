<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrgaoPE
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNmOrgao = New SUControls.SUMask()
        Me.txtNrOrgao = New SUControls.SUMask()
        Me.mskUF = New SUControls.SUMask()
        Me.mskUG = New SUControls.SUMask()
        Me.OcxVersaoTCE = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OcxVersaoTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = Global.System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.0!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New Global.System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New Global.System.Drawing.Size(625, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'txtNmOrgao
        '
        Me.txtNmOrgao.Caption = "Nome do Órgão de Classe:"
        Me.txtNmOrgao.ConsiderNullAsZero = False
        Me.txtNmOrgao.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmOrgao.KeyPreview = True
        Me.txtNmOrgao.Location = New Global.System.Drawing.Point(40, 76)
        Me.txtNmOrgao.MaxLength = 20
        Me.txtNmOrgao.Name = "txtNmOrgao"
        Me.txtNmOrgao.Size = New Global.System.Drawing.Size(578, 20)
        Me.txtNmOrgao.TabIndex = 1
        '
        'txtNrOrgao
        '
        Me.txtNrOrgao.Caption = "Código do Órgão de Classe:"
        Me.txtNrOrgao.ConsiderNullAsZero = False
        Me.txtNrOrgao.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrOrgao.KeyPreview = True
        Me.txtNrOrgao.Location = New Global.System.Drawing.Point(36, 50)
        Me.txtNrOrgao.MaxLength = 10
        Me.txtNrOrgao.Name = "txtNrOrgao"
        Me.txtNrOrgao.Size = New Global.System.Drawing.Size(223, 20)
        Me.txtNrOrgao.TabIndex = 0
        '
        'mskUF
        '
        Me.mskUF.BackColor = Global.System.Drawing.SystemColors.Control
        Me.mskUF.Caption = "UF do Órgão de Classe:"
        Me.mskUF.ConsiderNullAsZero = False
        Me.mskUF.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUF.KeyPreview = True
        Me.mskUF.Location = New Global.System.Drawing.Point(52, 100)
        Me.mskUF.Locked6 = True
        Me.mskUF.MaxLength = 2
        Me.mskUF.Name = "mskUF"
        Me.mskUF.Size = New Global.System.Drawing.Size(152, 20)
        Me.mskUF.TabIndex = 2
        '
        'mskUG
        '
        Me.mskUG.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskUG.Caption = "Unidade Gestora:"
        Me.mskUG.ConsiderNullAsZero = False
        Me.mskUG.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskUG.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUG.KeyPreview = True
        Me.mskUG.Location = New Global.System.Drawing.Point(84, 124)
        Me.mskUG.Mask = "######"
        Me.mskUG.Name = "mskUG"
        Me.mskUG.Size = New Global.System.Drawing.Size(152, 20)
        Me.mskUG.TabIndex = 3
        '
        'OcxVersaoTCE
        '
        Me.OcxVersaoTCE.Caption = "Versão do Layout do TCE:"
        Me.OcxVersaoTCE.ConsiderNullAsZero = False
        Me.OcxVersaoTCE.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.25!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OcxVersaoTCE.KeyPreview = True
        Me.OcxVersaoTCE.Location = New Global.System.Drawing.Point(40, 148)
        Me.OcxVersaoTCE.MaxLength = 10
        Me.OcxVersaoTCE.Name = "OcxVersaoTCE"
        Me.OcxVersaoTCE.Size = New Global.System.Drawing.Size(258, 20)
        Me.OcxVersaoTCE.TabIndex = 5
        '
        'frmOrgaoPE
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New Global.System.Drawing.Size(625, 176)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtNmOrgao)
        Me.Controls.Add(Me.txtNrOrgao)
        Me.Controls.Add(Me.mskUF)
        Me.Controls.Add(Me.mskUG)
        Me.Controls.Add(Me.OcxVersaoTCE)
        Me.HelpContextID = 212000
        Me.KeyPreview = True
        Me.Location = New Global.System.Drawing.Point(347, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmOrgaoPE"
        Me.StartPosition = Global.System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Órgão do TCE"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OcxVersaoTCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNmOrgao As SUControls.SUMask
    Public WithEvents txtNrOrgao As SUControls.SUMask
    Public WithEvents mskUF As SUControls.SUMask
    Public WithEvents mskUG As SUControls.SUMask
    Public WithEvents OcxVersaoTCE As SUControls.SUMask
End Class
