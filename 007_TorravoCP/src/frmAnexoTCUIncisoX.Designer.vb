<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnexoTCUIncisoX
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnexoTCUIncisoX))
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Frame3D3 = New SUControls.SUFrame
        Me.optClassificacao_007 = New SUControls.SUOptionButton
        Me.optClassificacao_006 = New SUControls.SUOptionButton
        Me.optClassificacao_005 = New SUControls.SUOptionButton
        Me.optClassificacao_004 = New SUControls.SUOptionButton
        Me.optClassificacao_003 = New SUControls.SUOptionButton
        Me.optClassificacao_002 = New SUControls.SUOptionButton
        Me.optClassificacao_001 = New SUControls.SUOptionButton
        Me.optClassificacao_000 = New SUControls.SUOptionButton
        Me.Label3 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "I"
        sbbButtonBar_Button1.[Default] = True
        sbbButtonBar_Button1.Text = "Imprime"
        sbbButtonBar_Button2.AccessKey = "C"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        sbbButtonBar_Button2.Text = "Configura"
        sbbButtonBar_Button3.AccessKey = "H"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        sbbButtonBar_Button3.Text = "Gerahtml"
        sbbButtonBar_Button4.AccessKey = "L"
        sbbButtonBar_Button4.CausesValidation = False
        sbbButtonBar_Button4.[Default] = True
        sbbButtonBar_Button4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 283)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(457, 53)
        Me.Frame3D4.TabIndex = 9
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Inteiro
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 9
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.optClassificacao_007)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_006)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_005)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_004)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_003)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_002)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_001)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_000)
        Me.Frame3D3.Controls.Add(Me.Label3)
        Me.Frame3D3.Controls.Add(Me.Label2)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(12, 43)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(213, 233)
        Me.Frame3D3.TabIndex = 1
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Listar"
        '
        'optClassificacao_007
        '
        Me.optClassificacao_007.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_007.Location = New System.Drawing.Point(28, 204)
        Me.optClassificacao_007.Name = "optClassificacao_007"
        Me.optClassificacao_007.Size = New System.Drawing.Size(119, 18)
        Me.optClassificacao_007.TabIndex = 8
        Me.optClassificacao_007.TabStop = True
        Me.optClassificacao_007.Text = "Grupo de &Despesa"
        Me.optClassificacao_007.UseVisualStyleBackColor = False
        '
        'optClassificacao_006
        '
        Me.optClassificacao_006.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_006.Location = New System.Drawing.Point(28, 184)
        Me.optClassificacao_006.Name = "optClassificacao_006"
        Me.optClassificacao_006.Size = New System.Drawing.Size(163, 18)
        Me.optClassificacao_006.TabIndex = 7
        Me.optClassificacao_006.TabStop = True
        Me.optClassificacao_006.Text = "Fonte de &Recursos"
        Me.optClassificacao_006.UseVisualStyleBackColor = False
        '
        'optClassificacao_005
        '
        Me.optClassificacao_005.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_005.Location = New System.Drawing.Point(28, 164)
        Me.optClassificacao_005.Name = "optClassificacao_005"
        Me.optClassificacao_005.Size = New System.Drawing.Size(147, 18)
        Me.optClassificacao_005.TabIndex = 6
        Me.optClassificacao_005.TabStop = True
        Me.optClassificacao_005.Text = "&Subprograma"
        Me.optClassificacao_005.UseVisualStyleBackColor = False
        '
        'optClassificacao_004
        '
        Me.optClassificacao_004.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_004.Location = New System.Drawing.Point(28, 144)
        Me.optClassificacao_004.Name = "optClassificacao_004"
        Me.optClassificacao_004.Size = New System.Drawing.Size(95, 18)
        Me.optClassificacao_004.TabIndex = 5
        Me.optClassificacao_004.TabStop = True
        Me.optClassificacao_004.Text = "Progra&ma"
        Me.optClassificacao_004.UseVisualStyleBackColor = False
        '
        'optClassificacao_003
        '
        Me.optClassificacao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_003.Location = New System.Drawing.Point(28, 124)
        Me.optClassificacao_003.Name = "optClassificacao_003"
        Me.optClassificacao_003.Size = New System.Drawing.Size(85, 18)
        Me.optClassificacao_003.TabIndex = 4
        Me.optClassificacao_003.TabStop = True
        Me.optClassificacao_003.Text = "Fu&nção"
        Me.optClassificacao_003.UseVisualStyleBackColor = False
        '
        'optClassificacao_002
        '
        Me.optClassificacao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_002.Location = New System.Drawing.Point(28, 104)
        Me.optClassificacao_002.Name = "optClassificacao_002"
        Me.optClassificacao_002.Size = New System.Drawing.Size(139, 18)
        Me.optClassificacao_002.TabIndex = 3
        Me.optClassificacao_002.TabStop = True
        Me.optClassificacao_002.Text = "&Unidade Orçamentária"
        Me.optClassificacao_002.UseVisualStyleBackColor = False
        '
        'optClassificacao_001
        '
        Me.optClassificacao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_001.Location = New System.Drawing.Point(28, 84)
        Me.optClassificacao_001.Name = "optClassificacao_001"
        Me.optClassificacao_001.Size = New System.Drawing.Size(63, 18)
        Me.optClassificacao_001.TabIndex = 2
        Me.optClassificacao_001.TabStop = True
        Me.optClassificacao_001.Text = "Órgã&o"
        Me.optClassificacao_001.UseVisualStyleBackColor = False
        '
        'optClassificacao_000
        '
        Me.optClassificacao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_000.Location = New System.Drawing.Point(28, 40)
        Me.optClassificacao_000.Name = "optClassificacao_000"
        Me.optClassificacao_000.Size = New System.Drawing.Size(81, 18)
        Me.optClassificacao_000.TabIndex = 1
        Me.optClassificacao_000.TabStop = True
        Me.optClassificacao_000.Text = "R&eceita"
        Me.optClassificacao_000.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(20, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Despesa Fixada por:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(20, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Receita Prevista"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAnexoTCUIncisoX
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 344)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(403, 127)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnexoTCUIncisoX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Orçamentos Anuais - Inciso X"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents optClassificacao_007 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_006 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_005 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_004 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_003 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_002 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_001 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_000 As SUControls.SUOptionButton
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public optClassificacao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
End Class
