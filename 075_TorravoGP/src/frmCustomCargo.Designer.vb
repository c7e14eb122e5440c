<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomCargo
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomCargo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.msknrNivel = New SUControls.SUMask()
        Me.mskCdMotivoCargo = New SUControls.SUMask()
        Me.mskcdMotivoFaixa = New SUControls.SUMask()
        Me.chkInUsoCargosSalarios = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMotivoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMotivoFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'msknrNivel
        '
        Me.msknrNivel.Alignment = SUControls.SUMaskAlignment.LeftAlign
        Me.msknrNivel.Caption = "Nível do Organograma no Quadro da Lotação:"
        Me.msknrNivel.ConsiderNullAsZero = False
        Me.msknrNivel.DataType = SUControls.SUMaskDataType.N
        Me.msknrNivel.DescriptionLength = 25
        Me.msknrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivel.HelpButton = True
        Me.msknrNivel.Location = New System.Drawing.Point(10, 128)
        Me.msknrNivel.Mask = "#0"
        Me.msknrNivel.Name = "msknrNivel"
        Me.msknrNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrNivel.Size = New System.Drawing.Size(560, 19)
        Me.msknrNivel.TabIndex = 3
        Me.msknrNivel.Text = ""
        '
        'mskCdMotivoCargo
        '
        Me.mskCdMotivoCargo.Alignment = SUControls.SUMaskAlignment.LeftAlign
        Me.mskCdMotivoCargo.Caption = "Motivo de Progressão do Cargo:"
        Me.mskCdMotivoCargo.ConsiderNullAsZero = False
        Me.mskCdMotivoCargo.DataType = SUControls.SUMaskDataType.N
        Me.mskCdMotivoCargo.DescriptionLength = 25
        Me.mskCdMotivoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMotivoCargo.HelpButton = True
        Me.mskCdMotivoCargo.Location = New System.Drawing.Point(81, 98)
        Me.mskCdMotivoCargo.Mask = "#0"
        Me.mskCdMotivoCargo.Name = "mskCdMotivoCargo"
        Me.mskCdMotivoCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdMotivoCargo.Size = New System.Drawing.Size(488, 19)
        Me.mskCdMotivoCargo.TabIndex = 2
        Me.mskCdMotivoCargo.Text = ""
        '
        'mskcdMotivoFaixa
        '
        Me.mskcdMotivoFaixa.Alignment = SUControls.SUMaskAlignment.LeftAlign
        Me.mskcdMotivoFaixa.Caption = "Motivo de Progressão da Faixa:"
        Me.mskcdMotivoFaixa.ConsiderNullAsZero = False
        Me.mskcdMotivoFaixa.DataType = SUControls.SUMaskDataType.N
        Me.mskcdMotivoFaixa.DescriptionLength = 25
        Me.mskcdMotivoFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMotivoFaixa.HelpButton = True
        Me.mskcdMotivoFaixa.Location = New System.Drawing.Point(81, 69)
        Me.mskcdMotivoFaixa.Mask = "#0"
        Me.mskcdMotivoFaixa.Name = "mskcdMotivoFaixa"
        Me.mskcdMotivoFaixa.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdMotivoFaixa.Size = New System.Drawing.Size(488, 19)
        Me.mskcdMotivoFaixa.TabIndex = 1
        Me.mskcdMotivoFaixa.Text = ""
        '
        'chkInUsoCargosSalarios
        '
        Me.chkInUsoCargosSalarios.Alignment = CType(1, Short)
        Me.chkInUsoCargosSalarios.BackColor = System.Drawing.SystemColors.Control
        Me.chkInUsoCargosSalarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInUsoCargosSalarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInUsoCargosSalarios.Location = New System.Drawing.Point(82, 43)
        Me.chkInUsoCargosSalarios.Name = "chkInUsoCargosSalarios"
        Me.chkInUsoCargosSalarios.Size = New System.Drawing.Size(184, 18)
        Me.chkInUsoCargosSalarios.TabIndex = 0
        Me.chkInUsoCargosSalarios.Text = "&Usa Plano de Cargos e Salários:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = CType(1, Short)
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = CType(0, Short)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 6
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.AutoSize = False
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = CType(0, Short)
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 5
        '
        'frmCustomCargo
        '
        Me.BorderStyle = CType(1, Short)
        Me.ClientSize = New System.Drawing.Size(579, 168)
        Me.HelpContextID = 99205
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(255, 360)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCustomCargo"
        Me.StartUpPosition = CType(0, Short)
        Me.Text = "Parametrização de Cargos e Salários"
        Me.Controls.Add(Me.msknrNivel)
        Me.Controls.Add(Me.mskCdMotivoCargo)
        Me.Controls.Add(Me.mskcdMotivoFaixa)
        Me.Controls.Add(Me.chkInUsoCargosSalarios)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMotivoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMotivoFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msknrNivel As SUControls.SUMask
    Friend WithEvents mskCdMotivoCargo As SUControls.SUMask
    Friend WithEvents mskcdMotivoFaixa As SUControls.SUMask
    Friend WithEvents chkInUsoCargosSalarios As SUControls.SUCheckBox
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents Label3 As SUControls.SULabel
    Friend WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
