<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPagamentoGps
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPagamentoGps))
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoPagamentoGps = New SUControls.SUFocusButton()
        Me.cmdProximoPagamentoGps = New SUControls.SUFocusButton()
        Me.cmdPagamentoGpsAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroPagamentoGps = New SUControls.SUFocusButton()
        Me.mskcdPagamentoGps = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsPagamentoGps = New SUControls.SUMask()
        CType(Me.mskcdPagamentoGps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsPagamentoGps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoPagamentoGps
        '
        Me.cmdUltimoPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoPagamentoGps.Location = New System.Drawing.Point(204, 47)
        Me.cmdUltimoPagamentoGps.Name = "cmdUltimoPagamentoGps"
        Me.cmdUltimoPagamentoGps.Picture = CType(resources.GetObject("cmdUltimoPagamentoGps.Picture"), System.Drawing.Image)
        Me.cmdUltimoPagamentoGps.Size = New System.Drawing.Size(19, 19)
        Me.cmdUltimoPagamentoGps.TabIndex = 2
        Me.cmdUltimoPagamentoGps.TabStop = False
        '
        'cmdProximoPagamentoGps
        '
        Me.cmdProximoPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoPagamentoGps.Location = New System.Drawing.Point(188, 47)
        Me.cmdProximoPagamentoGps.Name = "cmdProximoPagamentoGps"
        Me.cmdProximoPagamentoGps.Picture = CType(resources.GetObject("cmdProximoPagamentoGps.Picture"), System.Drawing.Image)
        Me.cmdProximoPagamentoGps.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoPagamentoGps.TabIndex = 3
        Me.cmdProximoPagamentoGps.TabStop = False
        '
        'cmdPagamentoGpsAnterior
        '
        Me.cmdPagamentoGpsAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPagamentoGpsAnterior.Location = New System.Drawing.Point(173, 47)
        Me.cmdPagamentoGpsAnterior.Name = "cmdPagamentoGpsAnterior"
        Me.cmdPagamentoGpsAnterior.Picture = CType(resources.GetObject("cmdPagamentoGpsAnterior.Picture"), System.Drawing.Image)
        Me.cmdPagamentoGpsAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPagamentoGpsAnterior.TabIndex = 4
        Me.cmdPagamentoGpsAnterior.TabStop = False
        '
        'cmdPrimeiroPagamentoGps
        '
        Me.cmdPrimeiroPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroPagamentoGps.Location = New System.Drawing.Point(157, 47)
        Me.cmdPrimeiroPagamentoGps.Name = "cmdPrimeiroPagamentoGps"
        Me.cmdPrimeiroPagamentoGps.Picture = CType(resources.GetObject("cmdPrimeiroPagamentoGps.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroPagamentoGps.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroPagamentoGps.TabIndex = 5
        Me.cmdPrimeiroPagamentoGps.TabStop = False
        '
        'mskcdPagamentoGps
        '
        Me.mskcdPagamentoGps.Alignment = SUControls.SUMaskAlignment.suMaskLeftJustify
        Me.mskcdPagamentoGps.Caption = "Código:"
        Me.mskcdPagamentoGps.ConsiderNullAsZero = False
        Me.mskcdPagamentoGps.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumbers
        Me.mskcdPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPagamentoGps.HelpButton = True
        Me.mskcdPagamentoGps.Location = New System.Drawing.Point(42, 47)
        Me.mskcdPagamentoGps.Mask = "####"
        Me.mskcdPagamentoGps.Name = "mskcdPagamentoGps"
        Me.mskcdPagamentoGps.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarsNone
        Me.mskcdPagamentoGps.Size = New System.Drawing.Size(104, 19)
        Me.mskcdPagamentoGps.TabIndex = 0
        Me.mskcdPagamentoGps.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(539, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton5
        '
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Name = "sbbButtonBar_B01"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton5.Visible = True
        '
        'SUButtonBarButton6
        '
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Name = "sbbButtonBar_B02"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton6.Visible = True
        '
        'SUButtonBarButton7
        '
        SUButtonBarButton7.AccessKey = "I"
        SUButtonBarButton7.CausesValidation = True
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B03"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Imprime"
        SUButtonBarButton7.Visible = True
        '
        'SUButtonBarButton8
        '
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Enabled = True
        SUButtonBarButton8.Name = "sbbButtonBar_B04"
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Limpa"
        SUButtonBarButton8.Visible = True
        '
        'txtdsPagamentoGps
        '
        Me.txtdsPagamentoGps.Caption = "Descrição:"
        Me.txtdsPagamentoGps.ConsiderNullAsZero = False
        Me.txtdsPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPagamentoGps.Location = New System.Drawing.Point(26, 75)
        Me.txtdsPagamentoGps.MaxLength = 80
        Me.txtdsPagamentoGps.Name = "txtdsPagamentoGps"
        Me.txtdsPagamentoGps.Size = New System.Drawing.Size(493, 19)
        Me.txtdsPagamentoGps.TabIndex = 1
        Me.txtdsPagamentoGps.Text = ""
        '
        'frmPagamentoGps
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(539, 108)
        Me.HelpContextID = 162000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 423)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPagamentoGps"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Código de Pagamento"
        Me.Controls.Add(Me.cmdUltimoPagamentoGps)
        Me.Controls.Add(Me.cmdProximoPagamentoGps)
        Me.Controls.Add(Me.cmdPagamentoGpsAnterior)
        Me.Controls.Add(Me.cmdPrimeiroPagamentoGps)
        Me.Controls.Add(Me.mskcdPagamentoGps)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsPagamentoGps)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdPagamentoGps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsPagamentoGps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimoPagamentoGps As SUControls.SUFocusButton
    Public WithEvents cmdProximoPagamentoGps As SUControls.SUFocusButton
    Public WithEvents cmdPagamentoGpsAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPagamentoGps As SUControls.SUFocusButton
    Public WithEvents mskcdPagamentoGps As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsPagamentoGps As SUControls.SUMask
End Class
