Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTiposInativacao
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskNmTpInativacao = New SUControls.SUMask()
        Me.mskCdTpInativacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskNmTpInativacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTpInativacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNmTpInativacao
        '
        Me.mskNmTpInativacao.Caption = "Descrição:"
        Me.mskNmTpInativacao.ConsiderNullAsZero = False
        Me.mskNmTpInativacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmTpInativacao.KeyPreview = True
        Me.mskNmTpInativacao.Location = New System.Drawing.Point(48, 86)
        Me.mskNmTpInativacao.MaxLength = 20
        Me.mskNmTpInativacao.Name = "mskNmTpInativacao"
        Me.mskNmTpInativacao.Size = New System.Drawing.Size(292, 20)
        Me.mskNmTpInativacao.TabIndex = 1
        '
        'mskCdTpInativacao
        '
        Me.mskCdTpInativacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTpInativacao.Caption = "Código:"
        Me.mskCdTpInativacao.ConsiderNullAsZero = False
        Me.mskCdTpInativacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTpInativacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTpInativacao.HelpButton = True
        Me.mskCdTpInativacao.KeyPreview = True
        Me.mskCdTpInativacao.Location = New System.Drawing.Point(65, 56)
        Me.mskCdTpInativacao.Mask = "0"
        Me.mskCdTpInativacao.Name = "mskCdTpInativacao"
        Me.mskCdTpInativacao.Size = New System.Drawing.Size(109, 20)
        Me.mskCdTpInativacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(424, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTiposInativacao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(424, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNmTpInativacao)
        Me.Controls.Add(Me.mskCdTpInativacao)
        Me.HelpContextID = 593000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(375, 225)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTiposInativacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipos de Inativação"
        CType(Me.mskNmTpInativacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTpInativacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskNmTpInativacao As SUControls.SUMask
    Public WithEvents mskCdTpInativacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
