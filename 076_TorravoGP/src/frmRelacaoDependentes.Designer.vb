<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoDependentes
    Inherits frmBase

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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoDependentes))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.optDepDentroForaLimite = New SUControls.SUOptionButton()
        Me.optDepAcimaLimite = New SUControls.SUOptionButton()
        Me.optDepDentroLimite = New SUControls.SUOptionButton()
        Me.lstVerba = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'optDepDentroForaLimite
        '
        Me.optDepDentroForaLimite.BackColor = System.Drawing.SystemColors.Control
        Me.optDepDentroForaLimite.Caption = "Imprime Dependente Dentro e &Fora do Limite"
        Me.optDepDentroForaLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDepDentroForaLimite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDepDentroForaLimite.Location = New System.Drawing.Point(64, 180)
        Me.optDepDentroForaLimite.Name = "optDepDentroForaLimite"
        Me.optDepDentroForaLimite.Size = New System.Drawing.Size(242, 19)
        Me.optDepDentroForaLimite.TabIndex = 5
        Me.optDepDentroForaLimite.TabStop = False
        '
        'optDepAcimaLimite
        '
        Me.optDepAcimaLimite.BackColor = System.Drawing.SystemColors.Control
        Me.optDepAcimaLimite.Caption = "Imprime Dependente &Acima do Limite"
        Me.optDepAcimaLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDepAcimaLimite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDepAcimaLimite.Location = New System.Drawing.Point(64, 160)
        Me.optDepAcimaLimite.Name = "optDepAcimaLimite"
        Me.optDepAcimaLimite.Size = New System.Drawing.Size(210, 19)
        Me.optDepAcimaLimite.TabIndex = 4
        Me.optDepAcimaLimite.TabStop = False
        '
        'optDepDentroLimite
        '
        Me.optDepDentroLimite.BackColor = System.Drawing.SystemColors.Control
        Me.optDepDentroLimite.Caption = "Imprime Dependente &Dentro do Limite"
        Me.optDepDentroLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDepDentroLimite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDepDentroLimite.Location = New System.Drawing.Point(64, 140)
        Me.optDepDentroLimite.Name = "optDepDentroLimite"
        Me.optDepDentroLimite.Size = New System.Drawing.Size(210, 19)
        Me.optDepDentroLimite.TabIndex = 3
        Me.optDepDentroLimite.TabStop = False
        '
        'lstVerba
        '
        Me.lstVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerba.Location = New System.Drawing.Point(66, 53)
        Me.lstVerba.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectExtended
        Me.lstVerba.Name = "lstVerba"
        Me.lstVerba.Size = New System.Drawing.Size(313, 82)
        Me.lstVerba.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(83)
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(410, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Verbas:"
        '
        'frmRelacaoDependentes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(410, 203)
        Me.HelpContextID = 99180
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(290, 136)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelacaoDependentes"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Dependente(Verba)"
        Me.Controls.Add(Me.optDepDentroForaLimite)
        Me.Controls.Add(Me.optDepAcimaLimite)
        Me.Controls.Add(Me.optDepDentroLimite)
        Me.Controls.Add(Me.lstVerba)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents optDepDentroForaLimite As SUControls.SUOptionButton
    Public WithEvents optDepAcimaLimite As SUControls.SUOptionButton
    Public WithEvents optDepDentroLimite As SUControls.SUOptionButton
    Public WithEvents lstVerba As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
