<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosIntegracaoPM
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optFormaIntegracao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optFormaIntegracao_000, optFormaIntegracao_001})
        MyBase.ObjectIsInitializing = False
    End Sub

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

    Public optFormaIntegracao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosIntegracaoPM))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optFormaIntegracao_000 = New SUControls.SUOptionButton
        Me.optFormaIntegracao_001 = New SUControls.SUOptionButton
        Me.fraUtilizaIntegracao = New SUControls.SUFrame
        Me.txtdsCaminho = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D1.SuspendLayout()
        Me.fraUtilizaIntegracao.SuspendLayout()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(7, 37)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(537, 41)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.Text = "Forma de Integração"
        '
        'optFormaIntegracao_000
        '
        Me.optFormaIntegracao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optFormaIntegracao_000.Caption = "&Não Utiliza "
        Me.optFormaIntegracao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFormaIntegracao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormaIntegracao_000.Location = New System.Drawing.Point(20, 20)
        Me.optFormaIntegracao_000.Name = "optFormaIntegracao_000"
        Me.optFormaIntegracao_000.Size = New System.Drawing.Size(139, 18)
        Me.optFormaIntegracao_000.TabIndex = 0
        Me.optFormaIntegracao_000.TabStop = True
        '
        'optFormaIntegracao_001
        '
        Me.optFormaIntegracao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optFormaIntegracao_001.Caption = "&Utiliza"
        Me.optFormaIntegracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFormaIntegracao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormaIntegracao_001.Location = New System.Drawing.Point(208, 20)
        Me.optFormaIntegracao_001.Name = "optFormaIntegracao_001"
        Me.optFormaIntegracao_001.Size = New System.Drawing.Size(79, 18)
        Me.optFormaIntegracao_001.TabIndex = 1
        Me.optFormaIntegracao_001.TabStop = True
        '
        'fraUtilizaIntegracao
        '
        Me.fraUtilizaIntegracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraUtilizaIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUtilizaIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUtilizaIntegracao.Location = New System.Drawing.Point(8, 79)
        Me.fraUtilizaIntegracao.Name = "fraUtilizaIntegracao"
        Me.fraUtilizaIntegracao.Size = New System.Drawing.Size(536, 55)
        Me.fraUtilizaIntegracao.TabIndex = 2
        Me.fraUtilizaIntegracao.Text = "&Caminho do Arquivo"
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaminho.HelpButton = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(12, 20)
        Me.txtdsCaminho.MaxLength = 40
        Me.txtdsCaminho.Name = "txtdsCaminho"
        Me.txtdsCaminho.Size = New System.Drawing.Size(515, 19)
        Me.txtdsCaminho.TabIndex = 2
        Me.txtdsCaminho.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 4
        sbbButtonBar_B01.AccessKey = "G"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Grava"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "L"
        sbbButtonBar_B02.CausesValidation = False
        sbbButtonBar_B02.Default = True
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Limpa"
        sbbButtonBar_B02.Visible = True
        '
        'frmParametrosIntegracaoPM
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(551, 140)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 77)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametrosIntegracaoPM"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parâmetros de Integração com o GARMETIX PM"
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.optFormaIntegracao_000)
        Me.Frame3D1.Controls.Add(Me.optFormaIntegracao_001)
        Me.Controls.Add(Me.fraUtilizaIntegracao)
        Me.fraUtilizaIntegracao.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D1.ResumeLayout(False)
        Me.fraUtilizaIntegracao.ResumeLayout(False)
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optFormaIntegracao_000 As SUControls.SUOptionButton
    Public WithEvents optFormaIntegracao_001 As SUControls.SUOptionButton
    Public WithEvents fraUtilizaIntegracao As SUControls.SUFrame
    Public WithEvents txtdsCaminho As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
