<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoContaCorrente
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoContaCorrente))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoTipoContaCorrente = New SUControls.SUFocusButton()
        Me.cmdTipoContaCorrenteAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipoContaCorrente = New SUControls.SUFocusButton()
        Me.cmdUltimoTipoContaCorrente = New SUControls.SUFocusButton()
        Me.mskcdTipoContaCorrente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipoContaCorrente = New SUControls.SUMask()
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsTipoContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoTipoContaCorrente
        '
        Me.cmdProximoTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoContaCorrente.HelpContextID = 112300
        Me.cmdProximoTipoContaCorrente.Location = New System.Drawing.Point(185, 59)
        Me.cmdProximoTipoContaCorrente.Name = "cmdProximoTipoContaCorrente"
        Me.cmdProximoTipoContaCorrente.Picture = CType(resources.GetObject("cmdProximoTipoContaCorrente.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoContaCorrente.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoContaCorrente.TabIndex = 4
        Me.cmdProximoTipoContaCorrente.TabStop = False
        '
        'cmdTipoContaCorrenteAnterior
        '
        Me.cmdTipoContaCorrenteAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoContaCorrenteAnterior.HelpContextID = 112300
        Me.cmdTipoContaCorrenteAnterior.Location = New System.Drawing.Point(169, 59)
        Me.cmdTipoContaCorrenteAnterior.Name = "cmdTipoContaCorrenteAnterior"
        Me.cmdTipoContaCorrenteAnterior.Picture = CType(resources.GetObject("cmdTipoContaCorrenteAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoContaCorrenteAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoContaCorrenteAnterior.TabIndex = 3
        Me.cmdTipoContaCorrenteAnterior.TabStop = False
        '
        'cmdPrimeiroTipoContaCorrente
        '
        Me.cmdPrimeiroTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoContaCorrente.HelpContextID = 112300
        Me.cmdPrimeiroTipoContaCorrente.Location = New System.Drawing.Point(153, 59)
        Me.cmdPrimeiroTipoContaCorrente.Name = "cmdPrimeiroTipoContaCorrente"
        Me.cmdPrimeiroTipoContaCorrente.Picture = CType(resources.GetObject("cmdPrimeiroTipoContaCorrente.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoContaCorrente.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoContaCorrente.TabIndex = 2
        Me.cmdPrimeiroTipoContaCorrente.TabStop = False
        '
        'cmdUltimoTipoContaCorrente
        '
        Me.cmdUltimoTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoContaCorrente.HelpContextID = 112300
        Me.cmdUltimoTipoContaCorrente.Location = New System.Drawing.Point(202, 59)
        Me.cmdUltimoTipoContaCorrente.Name = "cmdUltimoTipoContaCorrente"
        Me.cmdUltimoTipoContaCorrente.Picture = CType(resources.GetObject("cmdUltimoTipoContaCorrente.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoContaCorrente.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTipoContaCorrente.TabIndex = 5
        Me.cmdUltimoTipoContaCorrente.TabStop = False
        '
        'mskcdTipoContaCorrente
        '
        Me.mskcdTipoContaCorrente.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskcdTipoContaCorrente.Caption = "Código:"
        Me.mskcdTipoContaCorrente.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente.DataType = SUControls.SUMaskDataType.mskTypeInteger
        Me.mskcdTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente.HelpButton = True
        Me.mskcdTipoContaCorrente.HelpContextID = 112300
        Me.mskcdTipoContaCorrente.Location = New System.Drawing.Point(52, 59)
        Me.mskcdTipoContaCorrente.Mask = "####"
        Me.mskcdTipoContaCorrente.Name = "mskcdTipoContaCorrente"
        Me.mskcdTipoContaCorrente.Scrollbars = SUControls.SUMaskScrollbars.maskNone
        Me.mskcdTipoContaCorrente.Size = New System.Drawing.Size(102, 19)
        Me.mskcdTipoContaCorrente.TabIndex = 0
        Me.mskcdTipoContaCorrente.Text = ""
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
        Me.sbbButtonBar.HelpContextID = 112300
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(488, 39)
        Me.sbbButtonBar.TabIndex = 1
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
        'txtdsTipoContaCorrente
        '
        Me.txtdsTipoContaCorrente.Caption = "Descrição:"
        Me.txtdsTipoContaCorrente.ConsiderNullAsZero = False
        Me.txtdsTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoContaCorrente.HelpContextID = 112300
        Me.txtdsTipoContaCorrente.Location = New System.Drawing.Point(36, 91)
        Me.txtdsTipoContaCorrente.MaxLength = 30
        Me.txtdsTipoContaCorrente.Name = "txtdsTipoContaCorrente"
        Me.txtdsTipoContaCorrente.Size = New System.Drawing.Size(309, 19)
        Me.txtdsTipoContaCorrente.TabIndex = 6
        Me.txtdsTipoContaCorrente.Text = ""
        '
        'frmTipoContaCorrente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(488, 131)
        Me.HelpContextID = 112300
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(216, 392)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoContaCorrente"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Conta Corrente"
        Me.Controls.Add(Me.cmdProximoTipoContaCorrente)
        Me.Controls.Add(Me.cmdTipoContaCorrenteAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoContaCorrente)
        Me.Controls.Add(Me.cmdUltimoTipoContaCorrente)
        Me.Controls.Add(Me.mskcdTipoContaCorrente)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsTipoContaCorrente)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsTipoContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Public WithEvents cmdProximoTipoContaCorrente As SUControls.SUFocusButton
    Public WithEvents cmdTipoContaCorrenteAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoContaCorrente As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoContaCorrente As SUControls.SUFocusButton
    Public WithEvents mskcdTipoContaCorrente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipoContaCorrente As SUControls.SUMask
End Class
