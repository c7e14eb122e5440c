<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSelecaoAnexo
    Inherits SUControls.SUForm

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

    'Exigido por Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecaoAnexo))
        Dim sbbButtonBar_Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panMensagem = New SUControls.SUSSPanel()
        Me.outDocumentos_Placeholder = New VBLibrary.VB6Placeholder()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'panMensagem
        '
        Me.panMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.panMensagem.BevelOuter = CType(1, VBLibrary.Threed.Constants_Bevel)
        Me.panMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panMensagem.Location = New System.Drawing.Point(8, 203)
        Me.panMensagem.Name = "panMensagem"
        Me.panMensagem.Size = New System.Drawing.Size(469, 17)
        Me.panMensagem.TabIndex = 2
        '
        'outDocumentos_Placeholder
        '
        Me.outDocumentos_Placeholder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.outDocumentos_Placeholder.Location = New System.Drawing.Point(8, 43)
        Me.outDocumentos_Placeholder.Name = "outDocumentos_Placeholder"
        Me.outDocumentos_Placeholder.Size = New System.Drawing.Size(469, 157)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        sbbButtonBar_Button5.AccessKey = "G"
        sbbButtonBar_Button5.CausesValidation = True
        sbbButtonBar_Button5.Default = True
        sbbButtonBar_Button5.Enabled = False
        sbbButtonBar_Button5.Name = "sbbButtonBar_B01"
        sbbButtonBar_Button5.SeparatorAfter = False
        sbbButtonBar_Button5.Tag = ""
        sbbButtonBar_Button5.Text = "Grava"
        sbbButtonBar_Button5.Visible = True
        sbbButtonBar_Button6.AccessKey = "F"
        sbbButtonBar_Button6.CausesValidation = True
        sbbButtonBar_Button6.Default = False
        sbbButtonBar_Button6.Enabled = True
        sbbButtonBar_Button6.Name = "sbbButtonBar_B02"
        sbbButtonBar_Button6.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_Button6.SeparatorAfter = False
        sbbButtonBar_Button6.Tag = ""
        sbbButtonBar_Button6.Text = "Formata"
        sbbButtonBar_Button6.Visible = True
        sbbButtonBar_Button7.AccessKey = "L"
        sbbButtonBar_Button7.CausesValidation = False
        sbbButtonBar_Button7.Default = True
        sbbButtonBar_Button7.Enabled = True
        sbbButtonBar_Button7.Name = "sbbButtonBar_B03"
        sbbButtonBar_Button7.SeparatorAfter = False
        sbbButtonBar_Button7.Tag = ""
        sbbButtonBar_Button7.Text = "Limpa"
        sbbButtonBar_Button7.Visible = True
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button5)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button6)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button7)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(485, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSelecaoAnexo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(485, 228)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(466, 321)
        Me.MaxButton = False
        Me.Name = "frmSelecaoAnexo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Seleção de Documentos"
        Me.Controls.Add(Me.panMensagem)
        Me.Controls.Add(Me.outDocumentos_Placeholder)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents panMensagem As SUControls.SUSSPanel
    Public WithEvents outDocumentos_Placeholder As VBLibrary.VB6Placeholder
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
