<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFundamentacaoLegal
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFundamentacaoLegal))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtDsFundamentacaoLegal = New SUControls.SUMask()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdFundamentacaoLegal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtDsFundamentacaoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFundamentacaoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDsFundamentacaoLegal
        '
        Me.txtDsFundamentacaoLegal.Caption = "Descrição:"
        Me.txtDsFundamentacaoLegal.ConsiderNullAsZero = false
        Me.txtDsFundamentacaoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsFundamentacaoLegal.Location = New System.Drawing.Point(76, 77)
        Me.txtDsFundamentacaoLegal.MaxLength = 1000
        Me.txtDsFundamentacaoLegal.MultiLine = true
        Me.txtDsFundamentacaoLegal.Name = "txtDsFundamentacaoLegal"
        Me.txtDsFundamentacaoLegal.Size = New System.Drawing.Size(433, 69)
        Me.txtDsFundamentacaoLegal.TabIndex = 1
        Me.txtDsFundamentacaoLegal.Text = ""
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Location = New System.Drawing.Point(234, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"),System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.TabIndex = 2
        Me.cmdProximoForma.TabStop = false
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(218, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"),System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.TabIndex = 3
        Me.cmdFormaAnterior.TabStop = false
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(204, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"),System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.TabIndex = 4
        Me.cmdPrimeiroForma.TabStop = false
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Location = New System.Drawing.Point(250, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"),System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.TabIndex = 5
        Me.cmdUltimoForma.TabStop = false
        '
        'mskcdFundamentacaoLegal
        '
        Me.mskcdFundamentacaoLegal.Alignment = SUControls.SUMaskAlignment.alignright
        Me.mskcdFundamentacaoLegal.Caption = "Código:"
        Me.mskcdFundamentacaoLegal.ConsiderNullAsZero = false
        Me.mskcdFundamentacaoLegal.DataType = SUControls.SUMaskDataType.numeric
        Me.mskcdFundamentacaoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundamentacaoLegal.HelpButton = true
        Me.mskcdFundamentacaoLegal.Location = New System.Drawing.Point(92, 44)
        Me.mskcdFundamentacaoLegal.Mask = "######"
        Me.mskcdFundamentacaoLegal.Name = "mskcdFundamentacaoLegal"
        Me.mskcdFundamentacaoLegal.Scrollbars = SUControls.SUMaskScrollbars.vertical
        Me.mskcdFundamentacaoLegal.Size = New System.Drawing.Size(112, 19)
        Me.mskcdFundamentacaoLegal.TabIndex = 0
        Me.mskcdFundamentacaoLegal.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = false
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(523, 39)
        Me.sbbButtonBar.TabIndex = 6
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = true
        SUButtonBarButton1.Default = true
        SUButtonBarButton1.Enabled = false
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = false
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = true
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = false
        SUButtonBarButton2.Default = true
        SUButtonBarButton2.Enabled = false
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = false
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = true
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = true
        SUButtonBarButton3.Default = true
        SUButtonBarButton3.Enabled = true
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = false
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = true
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = false
        SUButtonBarButton4.Default = true
        SUButtonBarButton4.Enabled = true
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = false
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = true
        '
        'frmFundamentacaoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(523, 149)
        Me.HelpContextID = 301000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(192, 174)
        Me.MDIChild = true
        Me.MaxButton = false
        Me.Name = "frmFundamentacaoLegal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Fundamentação Legal"
        Me.Controls.Add(Me.txtDsFundamentacaoLegal)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdFundamentacaoLegal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtDsFundamentacaoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFundamentacaoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Public WithEvents txtDsFundamentacaoLegal As SUControls.SUMask
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdFundamentacaoLegal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
