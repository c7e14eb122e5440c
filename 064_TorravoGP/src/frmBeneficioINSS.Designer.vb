<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeneficioINSS
#Region " Contrui UserControl "
    ' - Descartar substituições de classe base

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Exigido pelo Microsoft Windows Form Designer.
        Me.ObjectIsInitializing = True

        ' Esta chamada é exigida pelo Windows Form Designer.
        Me.InitializeComponent()

        ' Agora, você pode inicializar qualquer objetos controlados ou algum código de inicialização.

        ' Permite que o Windows Form Designer trabalhe com a forma.
        Me.ObjectIsInitializing = False

    End Sub

    ' Substituições de classe base limpam as listas de components.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeneficioINSS))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdProximoGrauDepend = New SUControls.SUFocusButton
        Me.cmdGrauDependAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroGrauDepend = New SUControls.SUFocusButton
        Me.cmdUltimoGrauDepend = New SUControls.SUFocusButton
        Me.mskcdEspecieBeneficio = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskdsEpecieBeneficio = New SUControls.SUMask
        CType(Me.mskcdEspecieBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdsEpecieBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoGrauDepend
        '
        Me.cmdProximoGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoGrauDepend.Location = New System.Drawing.Point(163, 59)
        Me.cmdProximoGrauDepend.Name = "cmdProximoGrauDepend"
        Me.cmdProximoGrauDepend.Picture = CType(resources.GetObject("cmdProximoGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdProximoGrauDepend.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoGrauDepend.TabIndex = 4
        Me.cmdProximoGrauDepend.TabStop = False
        '
        'cmdGrauDependAnterior
        '
        Me.cmdGrauDependAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrauDependAnterior.Location = New System.Drawing.Point(147, 59)
        Me.cmdGrauDependAnterior.Name = "cmdGrauDependAnterior"
        Me.cmdGrauDependAnterior.Picture = CType(resources.GetObject("cmdGrauDependAnterior.Picture"), System.Drawing.Image)
        Me.cmdGrauDependAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdGrauDependAnterior.TabIndex = 3
        Me.cmdGrauDependAnterior.TabStop = False
        '
        'cmdPrimeiroGrauDepend
        '
        Me.cmdPrimeiroGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroGrauDepend.Location = New System.Drawing.Point(131, 59)
        Me.cmdPrimeiroGrauDepend.Name = "cmdPrimeiroGrauDepend"
        Me.cmdPrimeiroGrauDepend.Picture = CType(resources.GetObject("cmdPrimeiroGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroGrauDepend.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroGrauDepend.TabIndex = 2
        Me.cmdPrimeiroGrauDepend.TabStop = False
        '
        'cmdUltimoGrauDepend
        '
        Me.cmdUltimoGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoGrauDepend.Location = New System.Drawing.Point(180, 59)
        Me.cmdUltimoGrauDepend.Name = "cmdUltimoGrauDepend"
        Me.cmdUltimoGrauDepend.Picture = CType(resources.GetObject("cmdUltimoGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdUltimoGrauDepend.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoGrauDepend.TabIndex = 5
        Me.cmdUltimoGrauDepend.TabStop = False
        '
        'mskcdEspecieBeneficio
        '
        Me.mskcdEspecieBeneficio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdEspecieBeneficio.Caption = "Código:"
        Me.mskcdEspecieBeneficio.ConsiderNullAsZero = False
        Me.mskcdEspecieBeneficio.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdEspecieBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEspecieBeneficio.HelpButton = True
        Me.mskcdEspecieBeneficio.Location = New System.Drawing.Point(48, 59)
        Me.mskcdEspecieBeneficio.Mask = "##"
        Me.mskcdEspecieBeneficio.Name = "mskcdEspecieBeneficio"
        Me.mskcdEspecieBeneficio.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdEspecieBeneficio.Size = New System.Drawing.Size(84, 19)
        Me.mskcdEspecieBeneficio.TabIndex = 0
        Me.mskcdEspecieBeneficio.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(485, 39)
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
        'mskdsEpecieBeneficio
        '
        Me.mskdsEpecieBeneficio.Caption = "Descrição:"
        Me.mskdsEpecieBeneficio.ConsiderNullAsZero = False
        Me.mskdsEpecieBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsEpecieBeneficio.Location = New System.Drawing.Point(32, 91)
        Me.mskdsEpecieBeneficio.MaxLength = 50
        Me.mskdsEpecieBeneficio.Name = "mskdsEpecieBeneficio"
        Me.mskdsEpecieBeneficio.Size = New System.Drawing.Size(419, 19)
        Me.mskdsEpecieBeneficio.TabIndex = 6
        Me.mskdsEpecieBeneficio.Text = ""
        '
        'frmBeneficioINSS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(485, 131)
        Me.HelpContextID = 423000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 188)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBeneficioINSS"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Espécie de Benefício INSS"
        Me.Controls.Add(Me.cmdProximoGrauDepend)
        Me.Controls.Add(Me.cmdGrauDependAnterior)
        Me.Controls.Add(Me.cmdPrimeiroGrauDepend)
        Me.Controls.Add(Me.cmdUltimoGrauDepend)
        Me.Controls.Add(Me.mskcdEspecieBeneficio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdsEpecieBeneficio)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdEspecieBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdsEpecieBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Public WithEvents cmdProximoGrauDepend As SUControls.SUFocusButton
    Public WithEvents cmdGrauDependAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroGrauDepend As SUControls.SUFocusButton
    Public WithEvents cmdUltimoGrauDepend As SUControls.SUFocusButton
    Public WithEvents mskcdEspecieBeneficio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdsEpecieBeneficio As SUControls.SUMask
End Class
