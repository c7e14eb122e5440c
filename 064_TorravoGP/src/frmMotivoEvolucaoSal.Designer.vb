<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMotivoEvolucaoSal
    Inherits frmBase

#Region " Windows Form Designer generated code "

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

    ' NOTE: The following procedure is required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMotivoEvolucaoSal))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkEnquadramento = New SUControls.SUCheckBox()
        Me.chkAvaliacao = New SUControls.SUCheckBox()
        Me.cmdProximoMotEvolucao = New SUControls.SUFocusButton()
        Me.cmdEvolucaoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroMotEvolucao = New SUControls.SUFocusButton()
        Me.cmdUltimoMotEvolucao = New SUControls.SUFocusButton()
        Me.mskcdMotivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsMotivo = New SUControls.SUMask()
        CType(Me.mskcdMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEnquadramento
        '
        Me.chkEnquadramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnquadramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnquadramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnquadramento.Location = New System.Drawing.Point(121, 139)
        Me.chkEnquadramento.Name = "chkEnquadramento"
        Me.chkEnquadramento.Size = New System.Drawing.Size(241, 18)
        Me.chkEnquadramento.TabIndex = 8
        Me.chkEnquadramento.Text = "E&nquadramento"
        '
        'chkAvaliacao
        '
        Me.chkAvaliacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAvaliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvaliacao.Location = New System.Drawing.Point(121, 119)
        Me.chkAvaliacao.Name = "chkAvaliacao"
        Me.chkAvaliacao.Size = New System.Drawing.Size(241, 18)
        Me.chkAvaliacao.TabIndex = 7
        Me.chkAvaliacao.Text = "&Considera para Avaliação de Desempenho"
        '
        'cmdProximoMotEvolucao
        '
        Me.cmdProximoMotEvolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoMotEvolucao.Location = New System.Drawing.Point(195, 59)
        Me.cmdProximoMotEvolucao.Name = "cmdProximoMotEvolucao"
        Me.cmdProximoMotEvolucao.Picture = CType(resources.GetObject("cmdProximoMotEvolucao.Picture"), System.Drawing.Image)
        Me.cmdProximoMotEvolucao.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoMotEvolucao.TabIndex = 4
        Me.cmdProximoMotEvolucao.TabStop = False
        '
        'cmdEvolucaoAnterior
        '
        Me.cmdEvolucaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEvolucaoAnterior.Location = New System.Drawing.Point(179, 59)
        Me.cmdEvolucaoAnterior.Name = "cmdEvolucaoAnterior"
        Me.cmdEvolucaoAnterior.Picture = CType(resources.GetObject("cmdEvolucaoAnterior.Picture"), System.Drawing.Image)
        Me.cmdEvolucaoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEvolucaoAnterior.TabIndex = 3
        Me.cmdEvolucaoAnterior.TabStop = False
        '
        'cmdPrimeiroMotEvolucao
        '
        Me.cmdPrimeiroMotEvolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroMotEvolucao.Location = New System.Drawing.Point(163, 59)
        Me.cmdPrimeiroMotEvolucao.Name = "cmdPrimeiroMotEvolucao"
        Me.cmdPrimeiroMotEvolucao.Picture = CType(resources.GetObject("cmdPrimeiroMotEvolucao.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroMotEvolucao.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroMotEvolucao.TabIndex = 2
        Me.cmdPrimeiroMotEvolucao.TabStop = False
        '
        'cmdUltimoMotEvolucao
        '
        Me.cmdUltimoMotEvolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoMotEvolucao.Location = New System.Drawing.Point(212, 59)
        Me.cmdUltimoMotEvolucao.Name = "cmdUltimoMotEvolucao"
        Me.cmdUltimoMotEvolucao.Picture = CType(resources.GetObject("cmdUltimoMotEvolucao.Picture"), System.Drawing.Image)
        Me.cmdUltimoMotEvolucao.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoMotEvolucao.TabIndex = 5
        Me.cmdUltimoMotEvolucao.TabStop = False
        '
        'mskcdMotivo
        '
        Me.mskcdMotivo.Alignment = SUControls.SUMaskAlignment.TextLeftBoxRight
        Me.mskcdMotivo.Caption = "Código:"
        Me.mskcdMotivo.ConsiderNullAsZero = False
        Me.mskcdMotivo.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMotivo.HelpButton = True
        Me.mskcdMotivo.Location = New System.Drawing.Point(78, 59)
        Me.mskcdMotivo.Mask = "##"
        Me.mskcdMotivo.Name = "mskcdMotivo"
        Me.mskcdMotivo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdMotivo.Size = New System.Drawing.Size(86, 19)
        Me.mskcdMotivo.TabIndex = 0
        Me.mskcdMotivo.Text = ""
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
        'txtdsMotivo
        '
        Me.txtdsMotivo.Caption = "Descrição:"
        Me.txtdsMotivo.ConsiderNullAsZero = False
        Me.txtdsMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsMotivo.Location = New System.Drawing.Point(62, 91)
        Me.txtdsMotivo.MaxLength = 20
        Me.txtdsMotivo.Name = "txtdsMotivo"
        Me.txtdsMotivo.Size = New System.Drawing.Size(228, 19)
        Me.txtdsMotivo.TabIndex = 6
        Me.txtdsMotivo.Text = ""
        '
        'frmMotivoEvolucaoSal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(488, 163)
        Me.HelpContextID = 99031
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 394)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmMotivoEvolucaoSal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Motivo da Evolução Salarial do Cargo"
        Me.Controls.Add(Me.chkEnquadramento)
        Me.Controls.Add(Me.chkAvaliacao)
        Me.Controls.Add(Me.cmdProximoMotEvolucao)
        Me.Controls.Add(Me.cmdEvolucaoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroMotEvolucao)
        Me.Controls.Add(Me.cmdUltimoMotEvolucao)
        Me.Controls.Add(Me.mskcdMotivo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsMotivo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdMotivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsMotivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

#Region " Controles "

    Public WithEvents chkEnquadramento As SUControls.SUCheckBox
    Public WithEvents chkAvaliacao As SUControls.SUCheckBox
    Public WithEvents cmdProximoMotEvolucao As SUControls.SUFocusButton
    Public WithEvents cmdEvolucaoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroMotEvolucao As SUControls.SUFocusButton
    Public WithEvents cmdUltimoMotEvolucao As SUControls.SUFocusButton
    Public WithEvents mskcdMotivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsMotivo As SUControls.SUMask

#End Region

End Class
