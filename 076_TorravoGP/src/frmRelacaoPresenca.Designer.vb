Imports VBLibrary
Imports VBLibrary.VBEventSequence
Imports VBLibrary.Events
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoPresenca
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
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

    Public WithEvents chkImpLinhaAssinatura As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoPresenca))
        Dim SUButtonBarButton21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton22 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton23 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkImpLinhaAssinatura = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkImpLinhaAssinatura
        '
        Me.chkImpLinhaAssinatura.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpLinhaAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpLinhaAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpLinhaAssinatura.Location = New System.Drawing.Point(18, 41)
        Me.chkImpLinhaAssinatura.Name = "chkImpLinhaAssinatura"
        Me.chkImpLinhaAssinatura.Size = New System.Drawing.Size(176, 18)
        Me.chkImpLinhaAssinatura.TabIndex = 1
        Me.chkImpLinhaAssinatura.Text = "Imprime Linha de &Assinatura"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton21)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton22)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton23)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(408, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton21
        '
        SUButtonBarButton21.AccessKey = "S"
        SUButtonBarButton21.CausesValidation = True
        SUButtonBarButton21.Default = False
        SUButtonBarButton21.Enabled = True
        SUButtonBarButton21.Name = "sbbButtonBar_B01"
        SUButtonBarButton21.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton21.SeparatorAfter = False
        SUButtonBarButton21.Tag = ""
        SUButtonBarButton21.Text = "Seleciona"
        SUButtonBarButton21.Visible = True
        '
        'SUButtonBarButton22
        '
        SUButtonBarButton22.AccessKey = "I"
        SUButtonBarButton22.CausesValidation = True
        SUButtonBarButton22.Default = True
        SUButtonBarButton22.Enabled = True
        SUButtonBarButton22.Name = "sbbButtonBar_B02"
        SUButtonBarButton22.SeparatorAfter = False
        SUButtonBarButton22.Tag = ""
        SUButtonBarButton22.Text = "Imprime"
        SUButtonBarButton22.Visible = True
        '
        'SUButtonBarButton23
        '
        SUButtonBarButton23.AccessKey = "L"
        SUButtonBarButton23.CausesValidation = False
        SUButtonBarButton23.Default = True
        SUButtonBarButton23.Enabled = True
        SUButtonBarButton23.Name = "sbbButtonBar_B03"
        SUButtonBarButton23.SeparatorAfter = False
        SUButtonBarButton23.Tag = ""
        SUButtonBarButton23.Text = "Limpa"
        SUButtonBarButton23.Visible = True
        '
        'frmRelacaoPresenca
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(408, 65)
        Me.HelpContextID = 99170
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(395, 213)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelacaoPresenca"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Presença"
        Me.Controls.Add(Me.chkImpLinhaAssinatura)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
