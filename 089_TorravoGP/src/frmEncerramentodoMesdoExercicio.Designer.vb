<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncerramentodoMesdoExercicio
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEncerramentodoMesdoExercicio))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSPAguardeProcessando = New SUControls.SUSSPanel()
        Me.chkLiberaMes = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.mskMesAnoExercicio = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskMesAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSPAguardeProcessando
        '
        Me.SSPAguardeProcessando.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.SSPAguardeProcessando.BevelOuter = VBLibrary.Threed.Constants_Bevel.BevelNone
        Me.SSPAguardeProcessando.Caption = "Aguarde... Processando o Encerramento"
        Me.SSPAguardeProcessando.FloodShowPct = false
        Me.SSPAguardeProcessando.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSPAguardeProcessando.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSPAguardeProcessando.Location = New System.Drawing.Point(16, 80)
        Me.SSPAguardeProcessando.Name = "SSPAguardeProcessando"
        Me.SSPAguardeProcessando.Size = New System.Drawing.Size(473, 18)
        Me.SSPAguardeProcessando.TabIndex = 3
        Me.SSPAguardeProcessando.Visible = false
        '
        'chkLiberaMes
        '
        Me.chkLiberaMes.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiberaMes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiberaMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiberaMes.Location = New System.Drawing.Point(280, 48)
        Me.chkLiberaMes.Name = "chkLiberaMes"
        Me.chkLiberaMes.Size = New System.Drawing.Size(157, 18)
        Me.chkLiberaMes.TabIndex = 2
        Me.chkLiberaMes.Text = "Li&bera o mês do exercício"
        Me.chkLiberaMes.Visible = false
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = false
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(504, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = true
        SUButtonBarButton1.Default = true
        SUButtonBarButton1.Enabled = true
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = false
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = true
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = false
        SUButtonBarButton2.Default = false
        SUButtonBarButton2.Enabled = true
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"),System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = false
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Encerramento do mês do exercício"
        SUButtonBarButton2.Visible = true
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = false
        SUButtonBarButton3.Default = true
        SUButtonBarButton3.Enabled = true
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = false
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = true
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.BevelNone
        Me.pnlAviso.Caption = "Aguarde... Processando "
        Me.pnlAviso.FloodShowPct = false
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(0, 0)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(495, 18)
        Me.pnlAviso.TabIndex = 4
        '
        'mskMesAnoExercicio
        '
        Me.mskMesAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.mskMesAnoExercicio.ConsiderNullAsZero = false
        Me.mskMesAnoExercicio.DataType = SUControls.SUMaskDataType.DataMesAno
        Me.mskMesAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesAnoExercicio.HelpButton = true
        Me.mskMesAnoExercicio.Location = New System.Drawing.Point(12, 48)
        Me.mskMesAnoExercicio.Mask = "MM/YYYY"
        Me.mskMesAnoExercicio.Name = "mskMesAnoExercicio"
        Me.mskMesAnoExercicio.Size = New System.Drawing.Size(209, 19)
        Me.mskMesAnoExercicio.TabIndex = 1
        Me.mskMesAnoExercicio.Text = ""
        Me.mskMesAnoExercicio.Version = SUControls.SUMaskButton.Number_1
        '
        'frmEncerramentodoMesdoExercicio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(504, 110)
        Me.HelpContextID = 738000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(280, 303)
        Me.MDIChild = true
        Me.MaxButton = false
        Me.Name = "frmEncerramentodoMesdoExercicio"
        Me.ScaleHeight = 1650
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 7560
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbManual
        Me.Text = "Encerramento do Mês do Exercício"
        Me.Controls.Add(Me.SSPAguardeProcessando)
        Me.Controls.Add(Me.chkLiberaMes)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskMesAnoExercicio)
        Me.Controls.SetChildIndex(Me.sbbButtonBar,0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(false)
        CType(Me.mskMesAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Public WithEvents SSPAguardeProcessando As SUControls.SUSSPanel
  Public WithEvents chkLiberaMes As SUControls.SUCheckBox
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents pnlAviso As SUControls.SUSSPanel
  Public WithEvents mskMesAnoExercicio As SUControls.SUMask
End Class
