Imports VBLibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoPublicacaoLegal
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        Me.InitializeComponent()

        ObjectIsInitializing = False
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

    Public WithEvents cmdProximoForma As SUFocusButton
    Public WithEvents cmdFormaAnterior As SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUFocusButton
    Public WithEvents cmdUltimoForma As SUFocusButton
    Public WithEvents mskcdTipoPublicacao As SUMask
    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents txtDsTipoPublicacao As SUMask
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não use o editor de códigos para modificar os dados.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoPublicacaoLegal))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdTipoPublicacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsTipoPublicacao = New SUControls.SUMask()
        CType(Me.mskcdTipoPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDsTipoPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.HelpContextID = 99103
        Me.cmdProximoForma.Location = New System.Drawing.Point(174, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.TabIndex = 2
        Me.cmdProximoForma.TabStop = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.HelpContextID = 99103
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(158, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.TabIndex = 3
        Me.cmdFormaAnterior.TabStop = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.HelpContextID = 99103
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(142, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(18, 19)
        Me.cmdPrimeiroForma.TabIndex = 4
        Me.cmdPrimeiroForma.TabStop = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.HelpContextID = 99103
        Me.cmdUltimoForma.Location = New System.Drawing.Point(190, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.TabIndex = 5
        Me.cmdUltimoForma.TabStop = False
        '
        'mskcdTipoPublicacao
        '
        Me.mskcdTipoPublicacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoPublicacao.Caption = "Código:"
        Me.mskcdTipoPublicacao.ConsiderNullAsZero = False
        Me.mskcdTipoPublicacao.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdTipoPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoPublicacao.HelpButton = True
        Me.mskcdTipoPublicacao.HelpContextID = 298001
        Me.mskcdTipoPublicacao.Location = New System.Drawing.Point(38, 44)
        Me.mskcdTipoPublicacao.Mask = "###0"
        Me.mskcdTipoPublicacao.Name = "mskcdTipoPublicacao"
        Me.mskcdTipoPublicacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTipoPublicacao.Size = New System.Drawing.Size(104, 19)
        Me.mskcdTipoPublicacao.TabIndex = 0
        Me.mskcdTipoPublicacao.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 6
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'txtDsTipoPublicacao
        '
        Me.txtDsTipoPublicacao.Caption = "Descrição:"
        Me.txtDsTipoPublicacao.ConsiderNullAsZero = False
        Me.txtDsTipoPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoPublicacao.HelpContextID = 298002
        Me.txtDsTipoPublicacao.Location = New System.Drawing.Point(22, 74)
        Me.txtDsTipoPublicacao.MaxLength = 50
        Me.txtDsTipoPublicacao.Name = "txtDsTipoPublicacao"
        Me.txtDsTipoPublicacao.Size = New System.Drawing.Size(437, 19)
        Me.txtDsTipoPublicacao.TabIndex = 1
        Me.txtDsTipoPublicacao.Text = ""
        '
        'frmTipoPublicacaoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(486, 113)
        Me.HelpContextID = 298000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(205, 205)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoPublicacaoLegal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbManual
        Me.Text = "Tipo de Publicação"
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdTipoPublicacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsTipoPublicacao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDsTipoPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
