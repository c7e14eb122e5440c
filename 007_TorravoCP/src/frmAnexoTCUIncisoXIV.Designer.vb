<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnexoTCUIncisoXIV
    Inherits SUControls.SUForm

    'Inherited form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnexoTCUIncisoXIV))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1 = New SUControls.SULabel
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(466, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(9, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(100, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.Color.DarkRed
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(113, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 7
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(80, 171)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 21)
        Me.txtTipoOpcao.TabIndex = 8
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opção"
        Me.txtTipoOpcao.Visible = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D2.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(247, 53)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(76, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 9
        Me.SpndtMesInicial.TabStop = False
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Mês:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(21, 20)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesFinal.Size = New System.Drawing.Size(53, 20)
        Me.mskdtMesFinal.TabIndex = 2
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.DarkRed
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(93, 23)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesExtenso.TabIndex = 11
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(273, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(201, 93)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(28, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(91, 18)
        Me.optOpcao_000.TabIndex = 3
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Empenhado"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(28, 44)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(79, 18)
        Me.optOpcao_001.TabIndex = 4
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Li&quidado"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(28, 68)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(59, 18)
        Me.optOpcao_002.TabIndex = 5
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Pago"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAnexoTCUIncisoXIV
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 205)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(393, 150)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnexoTCUIncisoXIV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Balanço Orçamentário - Inciso XIV"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
