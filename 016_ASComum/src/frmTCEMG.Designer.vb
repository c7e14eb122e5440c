<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCEMG
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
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


    'OBSERVE: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCEMG))
        Me.mskdtAlteracao = New SUControls.SUMask()
        Me.mskdsJustificativa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.sbbButtonBar_B01 = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar_B02 = New SUControls.SUButtonBarButton()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data da Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.DataHora
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpContextID = 405100000
        Me.mskdtAlteracao.Location = New System.Drawing.Point(14, 48)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtAlteracao.Size = New System.Drawing.Size(165, 19)
        Me.mskdtAlteracao.TabIndex = 0
        Me.mskdtAlteracao.Text = ""
        '
        'mskdsJustificativa
        '
        Me.mskdsJustificativa.Caption = "Justificativa:"
        Me.mskdsJustificativa.ConsiderNullAsZero = False
        Me.mskdsJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsJustificativa.HelpContextID = 405100000
        Me.mskdsJustificativa.Location = New System.Drawing.Point(26, 74)
        Me.mskdsJustificativa.MaxLength = 100
        Me.mskdsJustificativa.MultiLine = True
        Me.mskdsJustificativa.Name = "mskdsJustificativa"
        Me.mskdsJustificativa.Size = New System.Drawing.Size(453, 108)
        Me.mskdsJustificativa.TabIndex = 1
        Me.mskdsJustificativa.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(Me.sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(Me.sbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.0!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 405100000
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(488, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'sbbButtonBar_B01
        '
        Me.sbbButtonBar_B01.AccessKey = "G"
        Me.sbbButtonBar_B01.CausesValidation = True
        Me.sbbButtonBar_B01.Default = True
        Me.sbbButtonBar_B01.Enabled = False
        Me.sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        Me.sbbButtonBar_B01.SeparatorAfter = False
        Me.sbbButtonBar_B01.Tag = ""
        Me.sbbButtonBar_B01.Text = "Grava"
        Me.sbbButtonBar_B01.Visible = True
        '
        'sbbButtonBar_B02
        '
        Me.sbbButtonBar_B02.AccessKey = "L"
        Me.sbbButtonBar_B02.CausesValidation = False
        Me.sbbButtonBar_B02.Default = True
        Me.sbbButtonBar_B02.Enabled = True
        Me.sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        Me.sbbButtonBar_B02.SeparatorAfter = False
        Me.sbbButtonBar_B02.Tag = ""
        Me.sbbButtonBar_B02.Text = "Limpa"
        Me.sbbButtonBar_B02.Visible = True
        '
        'frmTCEMG
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(488, 190)
        Me.HelpContextID = 405100000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(341, 600)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmTCEMG"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "SICOM - Informações necessárias para Prestação de Contas"
        Me.Controls.Add(Me.mskdtAlteracao)
        Me.Controls.Add(Me.mskdsJustificativa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents mskdsJustificativa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton
End Class
