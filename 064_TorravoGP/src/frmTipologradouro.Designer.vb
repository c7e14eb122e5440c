<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipologradouro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipologradouro))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoTpLogradouro = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTpLogradouro = New SUControls.SUFocusButton()
        Me.cmdTpLogradouroAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoTpLogradouro = New SUControls.SUFocusButton()
        Me.mskcdTipoLogradouro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmTpLogradouro = New SUControls.SUMask()
        Me.txtnaTpLogradouro = New SUControls.SUMask()
        Me.lbDescricao = New SUControls.SULabel()
        CType(Me.mskcdTipoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtnmTpLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnaTpLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoTpLogradouro
        '
        Me.cmdUltimoTpLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTpLogradouro.Location = New System.Drawing.Point(241, 47)
        Me.cmdUltimoTpLogradouro.Name = "cmdUltimoTpLogradouro"
        Me.cmdUltimoTpLogradouro.Picture = CType(resources.GetObject("cmdUltimoTpLogradouro.Picture"), System.Drawing.Image)
        Me.cmdUltimoTpLogradouro.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTpLogradouro.TabIndex = 3
        Me.cmdUltimoTpLogradouro.TabStop = False
        '
        'cmdPrimeiroTpLogradouro
        '
        Me.cmdPrimeiroTpLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTpLogradouro.Location = New System.Drawing.Point(190, 47)
        Me.cmdPrimeiroTpLogradouro.Name = "cmdPrimeiroTpLogradouro"
        Me.cmdPrimeiroTpLogradouro.Picture = CType(resources.GetObject("cmdPrimeiroTpLogradouro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTpLogradouro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTpLogradouro.TabIndex = 4
        Me.cmdPrimeiroTpLogradouro.TabStop = False
        '
        'cmdTpLogradouroAnterior
        '
        Me.cmdTpLogradouroAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTpLogradouroAnterior.Location = New System.Drawing.Point(207, 47)
        Me.cmdTpLogradouroAnterior.Name = "cmdTpLogradouroAnterior"
        Me.cmdTpLogradouroAnterior.Picture = CType(resources.GetObject("cmdTpLogradouroAnterior.Picture"), System.Drawing.Image)
        Me.cmdTpLogradouroAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTpLogradouroAnterior.TabIndex = 5
        Me.cmdTpLogradouroAnterior.TabStop = False
        '
        'cmdProximoTpLogradouro
        '
        Me.cmdProximoTpLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTpLogradouro.Location = New System.Drawing.Point(224, 47)
        Me.cmdProximoTpLogradouro.Name = "cmdProximoTpLogradouro"
        Me.cmdProximoTpLogradouro.Picture = CType(resources.GetObject("cmdProximoTpLogradouro.Picture"), System.Drawing.Image)
        Me.cmdProximoTpLogradouro.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTpLogradouro.TabIndex = 6
        Me.cmdProximoTpLogradouro.TabStop = False
        '
        'mskcdTipoLogradouro
        '
        Me.mskcdTipoLogradouro.Alignment = SUControls.SUMaskAlignment.maRight
        Me.mskcdTipoLogradouro.Caption = "Código:"
        Me.mskcdTipoLogradouro.ConsiderNullAsZero = False
        Me.mskcdTipoLogradouro.DataType = SUControls.SUMaskDataType.maNumeric
        Me.mskcdTipoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoLogradouro.HelpButton = True
        Me.mskcdTipoLogradouro.Location = New System.Drawing.Point(100, 47)
        Me.mskcdTipoLogradouro.Mask = "###"
        Me.mskcdTipoLogradouro.Name = "mskcdTipoLogradouro"
        Me.mskcdTipoLogradouro.Scrollbars = SUControls.SUMaskScrollbars.muNone
        Me.mskcdTipoLogradouro.Size = New System.Drawing.Size(91, 19)
        Me.mskcdTipoLogradouro.TabIndex = 0
        Me.mskcdTipoLogradouro.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = True
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton3.Visible = True
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = True
        SuButtonBarButton4.Name = "sbbButtonBar_B04"
        SuButtonBarButton4.SeparatorAfter = False
        SuButtonBarButton4.Tag = ""
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'txtnmTpLogradouro
        '
        Me.txtnmTpLogradouro.Caption = "Descrição:"
        Me.txtnmTpLogradouro.ConsiderNullAsZero = False
        Me.txtnmTpLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmTpLogradouro.Location = New System.Drawing.Point(84, 79)
        Me.txtnmTpLogradouro.MaxLength = 20
        Me.txtnmTpLogradouro.Name = "txtnmTpLogradouro"
        Me.txtnmTpLogradouro.Size = New System.Drawing.Size(229, 19)
        Me.txtnmTpLogradouro.TabIndex = 1
        Me.txtnmTpLogradouro.Text = ""
        '
        'txtnaTpLogradouro
        '
        Me.txtnaTpLogradouro.Caption = "Descrição Abreviada:"
        Me.txtnaTpLogradouro.ConsiderNullAsZero = False
        Me.txtnaTpLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnaTpLogradouro.HelpButton = True
        Me.txtnaTpLogradouro.Location = New System.Drawing.Point(32, 112)
        Me.txtnaTpLogradouro.MaxLength = 5
        Me.txtnaTpLogradouro.Name = "txtnaTpLogradouro"
        Me.txtnaTpLogradouro.Size = New System.Drawing.Size(160, 19)
        Me.txtnaTpLogradouro.TabIndex = 2
        Me.txtnaTpLogradouro.Text = ""
        '
        'lbDescricao
        '
        Me.lbDescricao.AutoSize = False
        Me.lbDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.lbDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbDescricao.Location = New System.Drawing.Point(199, 116)
        Me.lbDescricao.Name = "lbDescricao"
        Me.lbDescricao.Size = New System.Drawing.Size(159, 13)
        Me.lbDescricao.TabIndex = 8
        '
        'frmTipologradouro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(492, 137)
        Me.HelpContextID = 19000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(367, 224)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipologradouro"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Logradouro"
        Me.Controls.Add(Me.cmdUltimoTpLogradouro)
        Me.Controls.Add(Me.cmdPrimeiroTpLogradouro)
        Me.Controls.Add(Me.cmdTpLogradouroAnterior)
        Me.Controls.Add(Me.cmdProximoTpLogradouro)
        Me.Controls.Add(Me.mskcdTipoLogradouro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmTpLogradouro)
        Me.Controls.Add(Me.txtnaTpLogradouro)
        Me.Controls.Add(Me.lbDescricao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtnmTpLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnaTpLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimoTpLogradouro As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTpLogradouro As SUControls.SUFocusButton
    Public WithEvents cmdTpLogradouroAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoTpLogradouro As SUControls.SUFocusButton
    Public WithEvents mskcdTipoLogradouro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmTpLogradouro As SUControls.SUMask
    Public WithEvents txtnaTpLogradouro As SUControls.SUMask
    Public WithEvents lbDescricao As SUControls.SULabel
End Class
