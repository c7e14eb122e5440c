<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoRestituicaoPgtoIndevido
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoRestituicaoPgtoIndevido))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdTpRestituicao = New SUControls.SUMask()
        Me.mskdsTpRestituicao = New SUControls.SUMask()
        Me.mskVerba = New SUControls.SUMask()
        Me.mskGrupoFaltasAfas = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcdTpRestituicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsTpRestituicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskGrupoFaltasAfas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdTpRestituicao
        '
        Me.mskcdTpRestituicao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTpRestituicao.Caption = "Código:"
        Me.mskcdTpRestituicao.ConsiderNullAsZero = False
        Me.mskcdTpRestituicao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdTpRestituicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTpRestituicao.HelpButton = True
        Me.mskcdTpRestituicao.Location = New System.Drawing.Point(206, 42)
        Me.mskcdTpRestituicao.Mask = "###0"
        Me.mskcdTpRestituicao.Name = "mskcdTpRestituicao"
        Me.mskcdTpRestituicao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTpRestituicao.Size = New System.Drawing.Size(100, 19)
        Me.mskcdTpRestituicao.TabIndex = 0
        Me.mskcdTpRestituicao.Text = ""
        '
        'mskdsTpRestituicao
        '
        Me.mskdsTpRestituicao.Caption = "Descrição:"
        Me.mskdsTpRestituicao.ConsiderNullAsZero = False
        Me.mskdsTpRestituicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsTpRestituicao.Location = New System.Drawing.Point(190, 68)
        Me.mskdsTpRestituicao.MaxLength = 100
        Me.mskdsTpRestituicao.MultiLine = True
        Me.mskdsTpRestituicao.Name = "mskdsTpRestituicao"
        Me.mskdsTpRestituicao.Size = New System.Drawing.Size(639, 35)
        Me.mskdsTpRestituicao.TabIndex = 1
        Me.mskdsTpRestituicao.Text = ""
        '
        'mskVerba
        '
        Me.mskVerba.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskVerba.Caption = "Verba:"
        Me.mskVerba.ConsiderNullAsZero = False
        Me.mskVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.mskVerba.DescriptionLength = 47
        Me.mskVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVerba.HelpButton = True
        Me.mskVerba.Location = New System.Drawing.Point(210, 110)
        Me.mskVerba.Mask = "###0"
        Me.mskVerba.Name = "mskVerba"
        Me.mskVerba.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskVerba.Size = New System.Drawing.Size(629, 19)
        Me.mskVerba.TabIndex = 2
        Me.mskVerba.Text = ""
        '
        'mskGrupoFaltasAfas
        '
        Me.mskGrupoFaltasAfas.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskGrupoFaltasAfas.Caption = "Grupo de Faltas e Afastamentos para Suspensão:"
        Me.mskGrupoFaltasAfas.ConsiderNullAsZero = False
        Me.mskGrupoFaltasAfas.DataType = SUControls.SUMaskDataType.Integer
        Me.mskGrupoFaltasAfas.DescriptionLength = 48
        Me.mskGrupoFaltasAfas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskGrupoFaltasAfas.HelpButton = True
        Me.mskGrupoFaltasAfas.Location = New System.Drawing.Point(6, 136)
        Me.mskGrupoFaltasAfas.Mask = "###0"
        Me.mskGrupoFaltasAfas.Name = "mskGrupoFaltasAfas"
        Me.mskGrupoFaltasAfas.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskGrupoFaltasAfas.Size = New System.Drawing.Size(833, 19)
        Me.mskGrupoFaltasAfas.TabIndex = 3
        Me.mskGrupoFaltasAfas.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(847, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmTipoRestituicaoPgtoIndevido
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(847, 161)
        Me.HelpContextID = 822000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(246, 284)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoRestituicaoPgtoIndevido"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Restituição de Pagamento Indevido"
        Me.Controls.Add(Me.mskcdTpRestituicao)
        Me.Controls.Add(Me.mskdsTpRestituicao)
        Me.Controls.Add(Me.mskVerba)
        Me.Controls.Add(Me.mskGrupoFaltasAfas)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTpRestituicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsTpRestituicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskGrupoFaltasAfas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdTpRestituicao As SUControls.SUMask
    Public WithEvents mskdsTpRestituicao As SUControls.SUMask
    Public WithEvents mskVerba As SUControls.SUMask
    Public WithEvents mskGrupoFaltasAfas As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
