<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExecOrcBimestral
    Inherits SUControls.SUForm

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

    Public optListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Public optBimestre As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecOrcBimestral))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optBimestre_006 = New SUControls.SUOptionButton()
        Me.optBimestre_005 = New SUControls.SUOptionButton()
        Me.optBimestre_004 = New SUControls.SUOptionButton()
        Me.optBimestre_003 = New SUControls.SUOptionButton()
        Me.optBimestre_002 = New SUControls.SUOptionButton()
        Me.optBimestre_001 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(461, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Required = True
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(333, 13)
        Me.lbldsUnidadeGestora.TabIndex = 15
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.optListar_000)
        Me.Frame3D3.Controls.Add(Me.optListar_001)
        Me.Frame3D3.Controls.Add(Me.chkIntra)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(12, 203)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(461, 92)
        Me.Frame3D3.TabIndex = 11
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Listar"
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(20, 20)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(107, 18)
        Me.optListar_000.TabIndex = 11
        Me.optListar_000.TabStop = True
        Me.optListar_000.Text = "Si&mplificado"
        Me.optListar_000.UseVisualStyleBackColor = False
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(20, 40)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(431, 18)
        Me.optListar_001.TabIndex = 12
        Me.optListar_001.TabStop = True
        Me.optListar_001.Text = "&Demonstra as Receitas e Despesas com Manutenção e Desenvolvimento do Ensino"
        Me.optListar_001.UseVisualStyleBackColor = False
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(20, 67)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(431, 18)
        Me.chkIntra.TabIndex = 13
        Me.chkIntra.Text = "Receitas e Despesas Intra-&Orçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optOpcao_002)
        Me.Frame3D2.Controls.Add(Me.optOpcao_001)
        Me.Frame3D2.Controls.Add(Me.optOpcao_000)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(284, 103)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(189, 93)
        Me.Frame3D2.TabIndex = 8
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Opção"
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(40, 68)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(59, 18)
        Me.optOpcao_002.TabIndex = 10
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Pago"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(40, 44)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(79, 18)
        Me.optOpcao_001.TabIndex = 9
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Li&quidado"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(40, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(91, 18)
        Me.optOpcao_000.TabIndex = 8
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Empenhado"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optBimestre_006)
        Me.Frame3D1.Controls.Add(Me.optBimestre_005)
        Me.Frame3D1.Controls.Add(Me.optBimestre_004)
        Me.Frame3D1.Controls.Add(Me.optBimestre_003)
        Me.Frame3D1.Controls.Add(Me.optBimestre_002)
        Me.Frame3D1.Controls.Add(Me.optBimestre_001)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(257, 93)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Bimestre"
        '
        'optBimestre_006
        '
        Me.optBimestre_006.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_006.Location = New System.Drawing.Point(152, 68)
        Me.optBimestre_006.Name = "optBimestre_006"
        Me.optBimestre_006.Size = New System.Drawing.Size(63, 18)
        Me.optBimestre_006.TabIndex = 7
        Me.optBimestre_006.TabStop = True
        Me.optBimestre_006.Text = "Se&xto"
        Me.optBimestre_006.UseVisualStyleBackColor = False
        '
        'optBimestre_005
        '
        Me.optBimestre_005.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_005.Location = New System.Drawing.Point(152, 44)
        Me.optBimestre_005.Name = "optBimestre_005"
        Me.optBimestre_005.Size = New System.Drawing.Size(71, 18)
        Me.optBimestre_005.TabIndex = 6
        Me.optBimestre_005.TabStop = True
        Me.optBimestre_005.Text = "Qui&nto"
        Me.optBimestre_005.UseVisualStyleBackColor = False
        '
        'optBimestre_004
        '
        Me.optBimestre_004.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_004.Location = New System.Drawing.Point(152, 20)
        Me.optBimestre_004.Name = "optBimestre_004"
        Me.optBimestre_004.Size = New System.Drawing.Size(67, 18)
        Me.optBimestre_004.TabIndex = 5
        Me.optBimestre_004.TabStop = True
        Me.optBimestre_004.Text = "Q&uarto"
        Me.optBimestre_004.UseVisualStyleBackColor = False
        '
        'optBimestre_003
        '
        Me.optBimestre_003.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_003.Location = New System.Drawing.Point(32, 68)
        Me.optBimestre_003.Name = "optBimestre_003"
        Me.optBimestre_003.Size = New System.Drawing.Size(75, 18)
        Me.optBimestre_003.TabIndex = 4
        Me.optBimestre_003.TabStop = True
        Me.optBimestre_003.Text = "&Terceiro"
        Me.optBimestre_003.UseVisualStyleBackColor = False
        '
        'optBimestre_002
        '
        Me.optBimestre_002.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_002.Location = New System.Drawing.Point(32, 44)
        Me.optBimestre_002.Name = "optBimestre_002"
        Me.optBimestre_002.Size = New System.Drawing.Size(87, 18)
        Me.optBimestre_002.TabIndex = 3
        Me.optBimestre_002.TabStop = True
        Me.optBimestre_002.Text = "&Segundo"
        Me.optBimestre_002.UseVisualStyleBackColor = False
        '
        'optBimestre_001
        '
        Me.optBimestre_001.BackColor = System.Drawing.SystemColors.Control
        Me.optBimestre_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBimestre_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBimestre_001.Location = New System.Drawing.Point(32, 20)
        Me.optBimestre_001.Name = "optBimestre_001"
        Me.optBimestre_001.Size = New System.Drawing.Size(75, 18)
        Me.optBimestre_001.TabIndex = 2
        Me.optBimestre_001.TabStop = True
        Me.optBimestre_001.Text = "P&rimeiro"
        Me.optBimestre_001.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(488, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmExecOrcBimestral
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(488, 303)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(405, 173)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExecOrcBimestral"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Execução Orçamentária Bimestral"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optBimestre_006 As SUControls.SUOptionButton
    Public WithEvents optBimestre_005 As SUControls.SUOptionButton
    Public WithEvents optBimestre_004 As SUControls.SUOptionButton
    Public WithEvents optBimestre_003 As SUControls.SUOptionButton
    Public WithEvents optBimestre_002 As SUControls.SUOptionButton
    Public WithEvents optBimestre_001 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
