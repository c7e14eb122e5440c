<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTORSATECParametrizacao
    Inherits GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        MyBase.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskcdTCM = New SUControls.SUMask
        Me.mskcdMunicipio = New SUControls.SUMask
        Me.txtVersaoLayout = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lbldsTopico_003 = New SUControls.SULabel
        Me.lblcdTCMOrgao = New SUControls.SULabel
        Me.lbldsTopico_002 = New SUControls.SULabel
        Me.lbldsTopico_000 = New SUControls.SULabel
        CType(Me.mskcdTCM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVersaoLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdTCM
        '
        Me.mskcdTCM.ConsiderNullAsZero = False
        Me.mskcdTCM.DataType = SUControls.SUMaskDataType.sumLong
        Me.mskcdTCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTCM.HelpButton = True
        Me.mskcdTCM.KeyPreview = True
        Me.mskcdTCM.Location = New System.Drawing.Point(169, 75)
        Me.mskcdTCM.Mask = "#######"
        Me.mskcdTCM.Name = "mskcdTCM"
        Me.mskcdTCM.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskcdTCM.Size = New System.Drawing.Size(83, 20)
        Me.mskcdTCM.TabIndex = 1
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.sumLong
        Me.mskcdMunicipio.Enabled = False
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpContextID = 310010
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(169, 45)
        Me.mskcdMunicipio.Mask = "######"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskcdMunicipio.Size = New System.Drawing.Size(64, 20)
        Me.mskcdMunicipio.TabIndex = 0
        '
        'txtVersaoLayout
        '
        Me.txtVersaoLayout.ConsiderNullAsZero = False
        Me.txtVersaoLayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersaoLayout.HelpContextID = 313020
        Me.txtVersaoLayout.KeyPreview = True
        Me.txtVersaoLayout.Location = New System.Drawing.Point(168, 104)
        Me.txtVersaoLayout.MaxLength = 20
        Me.txtVersaoLayout.Name = "txtVersaoLayout"
        Me.txtVersaoLayout.Size = New System.Drawing.Size(161, 20)
        Me.txtVersaoLayout.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(532, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'lbldsTopico_003
        '
        Me.lbldsTopico_003.AutoSize = True
        Me.lbldsTopico_003.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_003.Location = New System.Drawing.Point(87, 107)
        Me.lbldsTopico_003.Name = "lbldsTopico_003"
        Me.lbldsTopico_003.Size = New System.Drawing.Size(78, 13)
        Me.lbldsTopico_003.TabIndex = 7
        Me.lbldsTopico_003.Text = "Versão Layout:"
        Me.lbldsTopico_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdTCMOrgao
        '
        Me.lblcdTCMOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdTCMOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdTCMOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdTCMOrgao.Location = New System.Drawing.Point(256, 78)
        Me.lblcdTCMOrgao.Name = "lblcdTCMOrgao"
        Me.lblcdTCMOrgao.Size = New System.Drawing.Size(265, 13)
        Me.lblcdTCMOrgao.TabIndex = 4
        '
        'lbldsTopico_002
        '
        Me.lbldsTopico_002.AutoSize = True
        Me.lbldsTopico_002.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_002.Location = New System.Drawing.Point(50, 78)
        Me.lbldsTopico_002.Name = "lbldsTopico_002"
        Me.lbldsTopico_002.Size = New System.Drawing.Size(116, 13)
        Me.lbldsTopico_002.TabIndex = 5
        Me.lbldsTopico_002.Text = "Código Órgão do TCM:"
        Me.lbldsTopico_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_000
        '
        Me.lbldsTopico_000.AutoSize = True
        Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_000.Location = New System.Drawing.Point(17, 49)
        Me.lbldsTopico_000.Name = "lbldsTopico_000"
        Me.lbldsTopico_000.Size = New System.Drawing.Size(149, 13)
        Me.lbldsTopico_000.TabIndex = 6
        Me.lbldsTopico_000.Text = "Código do Município no TCM:"
        Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTORSATECParametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(532, 149)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdTCM)
        Me.Controls.Add(Me.mskcdMunicipio)
        Me.Controls.Add(Me.txtVersaoLayout)
        Me.Controls.Add(Me.lbldsTopico_003)
        Me.Controls.Add(Me.lblcdTCMOrgao)
        Me.Controls.Add(Me.lbldsTopico_002)
        Me.Controls.Add(Me.lbldsTopico_000)
        Me.HelpContextID = 310000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(26, 86)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTORSATECParametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.mskcdTCM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVersaoLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskcdTCM As SUControls.SUMask
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents txtVersaoLayout As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTopico_003 As SUControls.SULabel
    Public WithEvents lblcdTCMOrgao As SUControls.SULabel
    Public WithEvents lbldsTopico_002 As SUControls.SULabel
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
End Class
