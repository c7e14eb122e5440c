<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContaSaldoInvertido
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
        AddHandler sbbButtonBar.Imprime, AddressOf sbbButtonBar_Imprime
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContaSaldoInvertido))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraContas = New SUControls.SUFrame()
        Me.chkPermiteInversao = New SUControls.SUCheckBox()
        Me.chkNaoPermiteInversao = New SUControls.SUCheckBox()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraContas.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraContas
        '
        Me.fraContas.BackColor = System.Drawing.SystemColors.Control
        Me.fraContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContas.Location = New System.Drawing.Point(4, 171)
        Me.fraContas.Name = "fraContas"
        Me.fraContas.Size = New System.Drawing.Size(545, 72)
        Me.fraContas.TabIndex = 5
        Me.fraContas.Text = "Listar Contas"
        '
        'chkPermiteInversao
        '
        Me.chkPermiteInversao.BackColor = System.Drawing.SystemColors.Control
        Me.chkPermiteInversao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPermiteInversao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPermiteInversao.Location = New System.Drawing.Point(9, 45)
        Me.chkPermiteInversao.Name = "chkPermiteInversao"
        Me.chkPermiteInversao.Size = New System.Drawing.Size(534, 18)
        Me.chkPermiteInversao.TabIndex = 7
        Me.chkPermiteInversao.Text = "Listar apenas as contas que &permitem inversão de saldo e que estão com saldo inv" & _
            "ertido"
        '
        'chkNaoPermiteInversao
        '
        Me.chkNaoPermiteInversao.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoPermiteInversao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoPermiteInversao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoPermiteInversao.Location = New System.Drawing.Point(9, 18)
        Me.chkNaoPermiteInversao.Name = "chkNaoPermiteInversao"
        Me.chkNaoPermiteInversao.Size = New System.Drawing.Size(533, 22)
        Me.chkNaoPermiteInversao.TabIndex = 6
        Me.chkNaoPermiteInversao.Text = "Listar apenas as contas que &não permitem inversão de saldo e que estão com saldo " & _
            "invertido"
        Me.chkNaoPermiteInversao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(545, 53)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "&Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdUG.Size = New System.Drawing.Size(501, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(4, 103)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(545, 57)
        Me.fraPeriodo.TabIndex = 2
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "&Saldos até o Dia:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(12, 24)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskdtInicial.Size = New System.Drawing.Size(196, 19)
        Me.mskdtInicial.TabIndex = 2
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.suCalendario
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(556, 39)
        Me.sbbButtonBar.TabIndex = 4
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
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
        'frmContaSaldoInvertido
        '
        Me.BorderStyle = 1
        Me.ClientSize = New System.Drawing.Size(556, 252)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(512, 159)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmContaSaldoInvertido"
        Me.StartUpPosition = 0
        Me.Text = "Contas Contábeis com Saldo Invertido"
        Me.Controls.Add(Me.fraContas)
        Me.fraContas.Controls.Add(Me.chkPermiteInversao)
        Me.fraContas.Controls.Add(Me.chkNaoPermiteInversao)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.fraPeriodo)
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraContas.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraContas As SUControls.SUFrame
    Public WithEvents chkPermiteInversao As SUControls.SUCheckBox
    Public WithEvents chkNaoPermiteInversao As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
