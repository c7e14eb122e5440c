<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRelatorioEmissao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRelatorioEmissao)

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioEmissao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkReemitir = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDataEmissao = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.Windows.Forms.Control).SuspendLayout()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.Windows.Forms.Control).SuspendLayout()
        '
        'chkReemitir
        '
        Me.chkReemitir.BackColor = System.Drawing.SystemColors.Control
        Me.chkReemitir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReemitir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReemitir.Location = New System.Drawing.Point(104, 104)
        Me.chkReemitir.Name = "chkReemitir"
        Me.chkReemitir.Size = New System.Drawing.Size(123, 25)
        Me.chkReemitir.TabIndex = 4
        Me.chkReemitir.Text = "Imprimir já &Emitidos"
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(541, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.Location = New System.Drawing.Point(170, 45)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAte.Size = New System.Drawing.Size(108, 19)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Text = ""
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(24, 44)
        Me.mskDtDe.Locked6 = True
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(134, 19)
        Me.mskDtDe.TabIndex = 2
        Me.mskDtDe.Text = ""
        '
        'mskDataEmissao
        '
        Me.mskDataEmissao.AutomaticDateEntry = True
        Me.mskDataEmissao.Caption = "Data de Emissão:"
        Me.mskDataEmissao.ConsiderNullAsZero = False
        Me.mskDataEmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataEmissao.Location = New System.Drawing.Point(104, 82)
        Me.mskDataEmissao.Locked6 = True
        Me.mskDataEmissao.Mask = "DD/MM/YYYY"
        Me.mskDataEmissao.Name = "mskDataEmissao"
        Me.mskDataEmissao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataEmissao.Size = New System.Drawing.Size(172, 19)
        Me.mskDataEmissao.TabIndex = 3
        Me.mskDataEmissao.Text = ""
        '
        'frmRelatorioEmissao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(541, 142)
        Me.HelpContextID = 431000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(184, 289)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelatorioEmissao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Emissão"
        Me.Controls.Add(Me.chkReemitir)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskDataEmissao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.Windows.Forms.Control).ResumeLayout(False)
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.Windows.Forms.Control).ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkReemitir As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDataEmissao As SUControls.SUMask
End Class
