<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoAto
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGrupoAto)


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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoAto))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkReenquadramentoCargo = New SUControls.SUCheckBox()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdTipoMovimentoAto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipoMovimentoAto = New SUControls.SUMask()
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsTipoMovimentoAto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkReenquadramentoCargo
        '
        Me.chkReenquadramentoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkReenquadramentoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReenquadramentoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReenquadramentoCargo.HelpContextID = 300000
        Me.chkReenquadramentoCargo.Location = New System.Drawing.Point(82, 104)
        Me.chkReenquadramentoCargo.Name = "chkReenquadramentoCargo"
        Me.chkReenquadramentoCargo.Size = New System.Drawing.Size(227, 18)
        Me.chkReenquadramentoCargo.TabIndex = 7
        Me.chkReenquadramentoCargo.Text = "&Reenquadramento de Cargo"
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.HelpContextID = 99103
        Me.cmdProximoForma.Location = New System.Drawing.Point(173, 44)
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
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(157, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.TabIndex = 3
        Me.cmdFormaAnterior.TabStop = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.HelpContextID = 300000
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(141, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.TabIndex = 4
        Me.cmdPrimeiroForma.TabStop = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.HelpContextID = 99103
        Me.cmdUltimoForma.Location = New System.Drawing.Point(189, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.TabIndex = 5
        Me.cmdUltimoForma.TabStop = False
        '
        'mskcdTipoMovimentoAto
        '
        Me.mskcdTipoMovimentoAto.Alignment = SUControls.SUMaskAlignment.muTopLeft
        Me.mskcdTipoMovimentoAto.Caption = "Código:"
        Me.mskcdTipoMovimentoAto.ConsiderNullAsZero = False
        Me.mskcdTipoMovimentoAto.DataType = SUControls.SUMaskDataType.muText
        Me.mskcdTipoMovimentoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMovimentoAto.HelpButton = True
        Me.mskcdTipoMovimentoAto.HelpContextID = 300000
        Me.mskcdTipoMovimentoAto.Location = New System.Drawing.Point(38, 44)
        Me.mskcdTipoMovimentoAto.Mask = "####"
        Me.mskcdTipoMovimentoAto.Name = "mskcdTipoMovimentoAto"
        Me.mskcdTipoMovimentoAto.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
        Me.mskcdTipoMovimentoAto.Size = New System.Drawing.Size(104, 19)
        Me.mskcdTipoMovimentoAto.TabIndex = 0
        Me.mskcdTipoMovimentoAto.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(469, 39)
        Me.sbbButtonBar.TabIndex = 6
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'txtdsTipoMovimentoAto
        '
        Me.txtdsTipoMovimentoAto.Caption = "Descrição:"
        Me.txtdsTipoMovimentoAto.ConsiderNullAsZero = False
        Me.txtdsTipoMovimentoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoMovimentoAto.HelpContextID = 300000
        Me.txtdsTipoMovimentoAto.Location = New System.Drawing.Point(22, 74)
        Me.txtdsTipoMovimentoAto.MaxLength = 50
        Me.txtdsTipoMovimentoAto.Name = "txtdsTipoMovimentoAto"
        Me.txtdsTipoMovimentoAto.Size = New System.Drawing.Size(425, 19)
        Me.txtdsTipoMovimentoAto.TabIndex = 1
        Me.txtdsTipoMovimentoAto.Text = ""
        '
        'frmGrupoAto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(469, 135)
        Me.HelpContextID = 300000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(395, 378)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGrupoAto"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Movimento"
        Me.Controls.Add(Me.chkReenquadramentoCargo)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdTipoMovimentoAto)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsTipoMovimentoAto)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsTipoMovimentoAto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkReenquadramentoCargo As SUControls.SUCheckBox
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdTipoMovimentoAto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipoMovimentoAto As SUControls.SUMask

End Class
