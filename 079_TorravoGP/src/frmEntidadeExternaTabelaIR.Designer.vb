<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntidadeExternaTabelaIR
    Inherits frmBase

#Region "     Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntidadeExternaTabelaIR))
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtvlMinimoRetencao = New SUControls.SUMask()
        Me.mskcdRetIR = New SUControls.SUMask()
        Me.txtPercentualDesconto = New SUControls.SUMask()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdTabIR = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDescricao = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.txtvlMinimoRetencao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRetIR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercentualDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTabIR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtvlMinimoRetencao
        '
        Me.txtvlMinimoRetencao.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.txtvlMinimoRetencao.Caption = "Valor Mínimo de Retenção:"
        Me.txtvlMinimoRetencao.ConsiderNullAsZero = False
        Me.txtvlMinimoRetencao.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlMinimoRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlMinimoRetencao.Location = New System.Drawing.Point(16, 135)
        Me.txtvlMinimoRetencao.Mask = "########0,00"
        Me.txtvlMinimoRetencao.Name = "txtvlMinimoRetencao"
        Me.txtvlMinimoRetencao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtvlMinimoRetencao.Size = New System.Drawing.Size(266, 19)
        Me.txtvlMinimoRetencao.TabIndex = 3
        Me.txtvlMinimoRetencao.Text = ""
        '
        'mskcdRetIR
        '
        Me.mskcdRetIR.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdRetIR.Caption = "Código de Retenção:"
        Me.mskcdRetIR.ConsiderNullAsZero = False
        Me.mskcdRetIR.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdRetIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRetIR.Location = New System.Drawing.Point(44, 75)
        Me.mskcdRetIR.Mask = "####"
        Me.mskcdRetIR.Name = "mskcdRetIR"
        Me.mskcdRetIR.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdRetIR.Size = New System.Drawing.Size(153, 19)
        Me.mskcdRetIR.TabIndex = 1
        Me.mskcdRetIR.Text = ""
        '
        'txtPercentualDesconto
        '
        Me.txtPercentualDesconto.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.txtPercentualDesconto.ConsiderNullAsZero = False
        Me.txtPercentualDesconto.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercentualDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentualDesconto.Location = New System.Drawing.Point(156, 164)
        Me.txtPercentualDesconto.Mask = "########0,00"
        Me.txtPercentualDesconto.Name = "txtPercentualDesconto"
        Me.txtPercentualDesconto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtPercentualDesconto.Size = New System.Drawing.Size(126, 19)
        Me.txtPercentualDesconto.TabIndex = 4
        Me.txtPercentualDesconto.Text = ""
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Location = New System.Drawing.Point(242, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.TabIndex = 5
        Me.cmdProximoForma.TabStop = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(225, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.TabIndex = 6
        Me.cmdFormaAnterior.TabStop = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(208, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(20, 19)
        Me.cmdPrimeiroForma.TabIndex = 7
        Me.cmdPrimeiroForma.TabStop = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Location = New System.Drawing.Point(257, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.TabIndex = 8
        Me.cmdUltimoForma.TabStop = False
        '
        'mskcdTabIR
        '
        Me.mskcdTabIR.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdTabIR.Caption = "Código:"
        Me.mskcdTabIR.ConsiderNullAsZero = False
        Me.mskcdTabIR.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTabIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTabIR.HelpButton = True
        Me.mskcdTabIR.Location = New System.Drawing.Point(111, 45)
        Me.mskcdTabIR.Mask = "###0"
        Me.mskcdTabIR.Name = "mskcdTabIR"
        Me.mskcdTabIR.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTabIR.Size = New System.Drawing.Size(96, 19)
        Me.mskcdTabIR.TabIndex = 0
        Me.mskcdTabIR.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(491, 39)
        Me.sbbButtonBar.TabIndex = 9
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Name = "sbbButtonBar_B01"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton5.Visible = True
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Name = "sbbButtonBar_B02"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton6.Visible = True
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B03"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Limpa"
        SUButtonBarButton7.Visible = True
        '
        'txtDescricao
        '
        Me.txtDescricao.Caption = "Descrição:"
        Me.txtDescricao.ConsiderNullAsZero = False
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.Location = New System.Drawing.Point(96, 106)
        Me.txtDescricao.MaxLength = 40
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(357, 19)
        Me.txtDescricao.TabIndex = 2
        Me.txtDescricao.Text = ""
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(1, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(148, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Porcentagem de Desconto:"
        '
        'frmEntidadeExternaTabelaIR
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(491, 214)
        Me.HelpContextID = 221000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(287, 427)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEntidadeExternaTabelaIR"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tabela do IRRF"
        Me.Controls.Add(Me.txtvlMinimoRetencao)
        Me.Controls.Add(Me.mskcdRetIR)
        Me.Controls.Add(Me.txtPercentualDesconto)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdTabIR)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.Label3)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtvlMinimoRetencao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRetIR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercentualDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTabIR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtvlMinimoRetencao As SUControls.SUMask
    Public WithEvents mskcdRetIR As SUControls.SUMask
    Public WithEvents txtPercentualDesconto As SUControls.SUMask
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdTabIR As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDescricao As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel

#End Region

End Class
