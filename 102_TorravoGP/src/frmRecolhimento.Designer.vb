Imports SUControls

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecolhimento

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecolhimento))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoRecolhimento = New SUControls.SUFocusButton()
        Me.cmdProximoRecolhimento = New SUControls.SUFocusButton()
        Me.cmdRecolhimentoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroRecolhimento = New SUControls.SUFocusButton()
        Me.mskcdRecolhimento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsRecolhimento = New SUControls.SUMask()
        CType(Me.mskcdRecolhimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsRecolhimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoRecolhimento
        '
        Me.cmdUltimoRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoRecolhimento.Location = New System.Drawing.Point(184, 47)
        Me.cmdUltimoRecolhimento.Name = "cmdUltimoRecolhimento"
        Me.cmdUltimoRecolhimento.Picture = CType(resources.GetObject("cmdUltimoRecolhimento.Picture"), System.Drawing.Image)
        Me.cmdUltimoRecolhimento.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoRecolhimento.TabIndex = 2
        Me.cmdUltimoRecolhimento.TabStop = False
        '
        'cmdProximoRecolhimento
        '
        Me.cmdProximoRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoRecolhimento.Location = New System.Drawing.Point(168, 47)
        Me.cmdProximoRecolhimento.Name = "cmdProximoRecolhimento"
        Me.cmdProximoRecolhimento.Picture = CType(resources.GetObject("cmdProximoRecolhimento.Picture"), System.Drawing.Image)
        Me.cmdProximoRecolhimento.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoRecolhimento.TabIndex = 3
        Me.cmdProximoRecolhimento.TabStop = False
        '
        'cmdRecolhimentoAnterior
        '
        Me.cmdRecolhimentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRecolhimentoAnterior.Location = New System.Drawing.Point(153, 47)
        Me.cmdRecolhimentoAnterior.Name = "cmdRecolhimentoAnterior"
        Me.cmdRecolhimentoAnterior.Picture = CType(resources.GetObject("cmdRecolhimentoAnterior.Picture"), System.Drawing.Image)
        Me.cmdRecolhimentoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdRecolhimentoAnterior.TabIndex = 4
        Me.cmdRecolhimentoAnterior.TabStop = False
        '
        'cmdPrimeiroRecolhimento
        '
        Me.cmdPrimeiroRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroRecolhimento.Location = New System.Drawing.Point(137, 47)
        Me.cmdPrimeiroRecolhimento.Name = "cmdPrimeiroRecolhimento"
        Me.cmdPrimeiroRecolhimento.Picture = CType(resources.GetObject("cmdPrimeiroRecolhimento.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroRecolhimento.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroRecolhimento.TabIndex = 5
        Me.cmdPrimeiroRecolhimento.TabStop = False
        '
        'mskcdRecolhimento
        '
        Me.mskcdRecolhimento.Caption = "Código:"
        Me.mskcdRecolhimento.ConsiderNullAsZero = False
        Me.mskcdRecolhimento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRecolhimento.HelpButton = True
        Me.mskcdRecolhimento.Location = New System.Drawing.Point(34, 47)
        Me.mskcdRecolhimento.Mask = "####"
        Me.mskcdRecolhimento.MaxLength = 4
        Me.mskcdRecolhimento.Name = "mskcdRecolhimento"
        Me.mskcdRecolhimento.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskcdRecolhimento.Size = New System.Drawing.Size(104, 19)
        Me.mskcdRecolhimento.TabIndex = 0
        Me.mskcdRecolhimento.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(583, 39)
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
        'txtdsRecolhimento
        '
        Me.txtdsRecolhimento.Caption = "Descrição:"
        Me.txtdsRecolhimento.ConsiderNullAsZero = False
        Me.txtdsRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsRecolhimento.Location = New System.Drawing.Point(18, 75)
        Me.txtdsRecolhimento.MaxLength = 80
        Me.txtdsRecolhimento.Name = "txtdsRecolhimento"
        Me.txtdsRecolhimento.Size = New System.Drawing.Size(559, 19)
        Me.txtdsRecolhimento.TabIndex = 1
        Me.txtdsRecolhimento.Text = ""
        '
        'frmRecolhimento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(583, 109)
        Me.HelpContextID = 130000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(239, 421)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRecolhimento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Código do Recolhimento"
        Me.Controls.Add(Me.cmdUltimoRecolhimento)
        Me.Controls.Add(Me.cmdProximoRecolhimento)
        Me.Controls.Add(Me.cmdRecolhimentoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroRecolhimento)
        Me.Controls.Add(Me.mskcdRecolhimento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsRecolhimento)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdRecolhimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsRecolhimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents cmdUltimoRecolhimento As SUControls.SUFocusButton
    Public WithEvents cmdProximoRecolhimento As SUControls.SUFocusButton
    Public WithEvents cmdRecolhimentoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroRecolhimento As SUControls.SUFocusButton
    Public WithEvents mskcdRecolhimento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsRecolhimento As SUControls.SUMask

End Class
