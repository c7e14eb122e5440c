<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPSituacaoTitulacao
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
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDesSituacaoTitulacao = New SUControls.SUMask()
        Me.mskCdSituacaoTitulacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDesSituacaoTitulacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdSituacaoTitulacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDesSituacaoTitulacao
        '
        Me.mskDesSituacaoTitulacao.Caption = "Descrição:"
        Me.mskDesSituacaoTitulacao.ConsiderNullAsZero = False
        Me.mskDesSituacaoTitulacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDesSituacaoTitulacao.HelpContextID = 610002
        Me.mskDesSituacaoTitulacao.KeyPreview = True
        Me.mskDesSituacaoTitulacao.Location = New System.Drawing.Point(49, 86)
        Me.mskDesSituacaoTitulacao.MaxLength = 50
        Me.mskDesSituacaoTitulacao.Name = "mskDesSituacaoTitulacao"
        Me.mskDesSituacaoTitulacao.Size = New System.Drawing.Size(502, 20)
        Me.mskDesSituacaoTitulacao.TabIndex = 1
        '
        'mskCdSituacaoTitulacao
        '
        Me.mskCdSituacaoTitulacao.Caption = "Código:"
        Me.mskCdSituacaoTitulacao.ConsiderNullAsZero = False
        Me.mskCdSituacaoTitulacao.DataType = SUControls.SUMaskDataType.Numerics
        Me.mskCdSituacaoTitulacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdSituacaoTitulacao.HelpButton = True
        Me.mskCdSituacaoTitulacao.HelpContextID = 610001
        Me.mskCdSituacaoTitulacao.KeyPreview = True
        Me.mskCdSituacaoTitulacao.Location = New System.Drawing.Point(65, 56)
        Me.mskCdSituacaoTitulacao.Mask = "0"
        Me.mskCdSituacaoTitulacao.Name = "mskCdSituacaoTitulacao"
        Me.mskCdSituacaoTitulacao.Size = New System.Drawing.Size(109, 20)
        Me.mskCdSituacaoTitulacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Grava"
        SuButtonBarButton3.AccessKey = "E"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Exclui"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmRMIPSituacaoTitulacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDesSituacaoTitulacao)
        Me.Controls.Add(Me.mskCdSituacaoTitulacao)
        Me.HelpContextID = 610000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 37)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPSituacaoTitulacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação Titulação"
        CType(Me.mskDesSituacaoTitulacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdSituacaoTitulacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDesSituacaoTitulacao As SUControls.SUMask
    Public WithEvents mskCdSituacaoTitulacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
