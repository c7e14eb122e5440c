<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpcoesTabelasLRF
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpcoesTabelasLRF))
        Me.frameEducacao2009 = New SUControls.SUFrame()
        Me.chkListarEducacao2009_001 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_009 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_010 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_011 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_008 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_007 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_006 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_005 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_004 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_002 = New SUControls.SUCheckBox()
        Me.chkListarEducacao2009_003 = New SUControls.SUCheckBox()
        Me.frameSaude2009 = New SUControls.SUFrame()
        Me.chkListar2009_004 = New SUControls.SUCheckBox()
        Me.chkListar2009_003 = New SUControls.SUCheckBox()
        Me.chkListar2009_002 = New SUControls.SUCheckBox()
        Me.chkListar2009_001 = New SUControls.SUCheckBox()
        Me.FrameSelecao = New SUControls.SUFrame()
        Me.cmbTabela = New SUControls.SUComboBox()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdEntidade = New SUControls.SUMask()
        Me.optListar_003 = New SUControls.SUOptionButton()
        Me.optListar_002 = New SUControls.SUOptionButton()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.frameEducacao2009.SuspendLayout()
        Me.frameSaude2009.SuspendLayout()
        Me.FrameSelecao.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameEducacao2009
        '
        Me.frameEducacao2009.BackColor = System.Drawing.SystemColors.Control
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_001)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_009)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_010)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_011)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_008)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_007)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_006)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_005)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_004)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_002)
        Me.frameEducacao2009.Controls.Add(Me.chkListarEducacao2009_003)
        Me.frameEducacao2009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameEducacao2009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameEducacao2009.Location = New System.Drawing.Point(8, 294)
        Me.frameEducacao2009.Name = "frameEducacao2009"
        Me.frameEducacao2009.Size = New System.Drawing.Size(533, 132)
        Me.frameEducacao2009.TabIndex = 26
        Me.frameEducacao2009.TabStop = False
        Me.frameEducacao2009.Text = "Listar"
        Me.frameEducacao2009.Visible = False
        '
        'chkListarEducacao2009_001
        '
        Me.chkListarEducacao2009_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_001.Checked = True
        Me.chkListarEducacao2009_001.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_001.Location = New System.Drawing.Point(15, 17)
        Me.chkListarEducacao2009_001.Name = "chkListarEducacao2009_001"
        Me.chkListarEducacao2009_001.Size = New System.Drawing.Size(248, 18)
        Me.chkListarEducacao2009_001.TabIndex = 27
        Me.chkListarEducacao2009_001.Text = "&Deduções da Despesa de Educação"
        Me.chkListarEducacao2009_001.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_009
        '
        Me.chkListarEducacao2009_009.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_009.Checked = True
        Me.chkListarEducacao2009_009.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_009.Location = New System.Drawing.Point(15, 89)
        Me.chkListarEducacao2009_009.Name = "chkListarEducacao2009_009"
        Me.chkListarEducacao2009_009.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_009.TabIndex = 31
        Me.chkListarEducacao2009_009.Text = "FUN&DEB (-) Ajustes Negativos"
        Me.chkListarEducacao2009_009.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_010
        '
        Me.chkListarEducacao2009_010.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_010.Checked = True
        Me.chkListarEducacao2009_010.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_010.Location = New System.Drawing.Point(269, 89)
        Me.chkListarEducacao2009_010.Name = "chkListarEducacao2009_010"
        Me.chkListarEducacao2009_010.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_010.TabIndex = 49
        Me.chkListarEducacao2009_010.Text = "Salário &Educação (-) Ajustes Negativos"
        Me.chkListarEducacao2009_010.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_011
        '
        Me.chkListarEducacao2009_011.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_011.Checked = True
        Me.chkListarEducacao2009_011.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_011.Location = New System.Drawing.Point(15, 108)
        Me.chkListarEducacao2009_011.Name = "chkListarEducacao2009_011"
        Me.chkListarEducacao2009_011.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_011.TabIndex = 50
        Me.chkListarEducacao2009_011.Text = "&Total dos Recursos do Superávit"
        Me.chkListarEducacao2009_011.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_008
        '
        Me.chkListarEducacao2009_008.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_008.Checked = True
        Me.chkListarEducacao2009_008.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_008.Location = New System.Drawing.Point(269, 70)
        Me.chkListarEducacao2009_008.Name = "chkListarEducacao2009_008"
        Me.chkListarEducacao2009_008.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_008.TabIndex = 47
        Me.chkListarEducacao2009_008.Text = "S&alário Educação (+) Ajustes Positivos"
        Me.chkListarEducacao2009_008.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_007
        '
        Me.chkListarEducacao2009_007.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_007.Checked = True
        Me.chkListarEducacao2009_007.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_007.Location = New System.Drawing.Point(15, 70)
        Me.chkListarEducacao2009_007.Name = "chkListarEducacao2009_007"
        Me.chkListarEducacao2009_007.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_007.TabIndex = 30
        Me.chkListarEducacao2009_007.Text = "FU&NDEB (+) Ajustes Positivos"
        Me.chkListarEducacao2009_007.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_006
        '
        Me.chkListarEducacao2009_006.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_006.Checked = True
        Me.chkListarEducacao2009_006.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_006.Location = New System.Drawing.Point(269, 53)
        Me.chkListarEducacao2009_006.Name = "chkListarEducacao2009_006"
        Me.chkListarEducacao2009_006.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_006.TabIndex = 45
        Me.chkListarEducacao2009_006.Text = "Conta Bancária &Salário Educação"
        Me.chkListarEducacao2009_006.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_005
        '
        Me.chkListarEducacao2009_005.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_005.Checked = True
        Me.chkListarEducacao2009_005.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_005.Location = New System.Drawing.Point(269, 36)
        Me.chkListarEducacao2009_005.Name = "chkListarEducacao2009_005"
        Me.chkListarEducacao2009_005.Size = New System.Drawing.Size(249, 18)
        Me.chkListarEducacao2009_005.TabIndex = 44
        Me.chkListarEducacao2009_005.Text = "Deduções da Despesa do &FUNDEB"
        Me.chkListarEducacao2009_005.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_004
        '
        Me.chkListarEducacao2009_004.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_004.Checked = True
        Me.chkListarEducacao2009_004.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_004.Location = New System.Drawing.Point(269, 17)
        Me.chkListarEducacao2009_004.Name = "chkListarEducacao2009_004"
        Me.chkListarEducacao2009_004.Size = New System.Drawing.Size(217, 18)
        Me.chkListarEducacao2009_004.TabIndex = 38
        Me.chkListarEducacao2009_004.Text = "Conta Bancária &Vinculada ao FUNDEB"
        Me.chkListarEducacao2009_004.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_002
        '
        Me.chkListarEducacao2009_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_002.Checked = True
        Me.chkListarEducacao2009_002.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_002.Location = New System.Drawing.Point(15, 36)
        Me.chkListarEducacao2009_002.Name = "chkListarEducacao2009_002"
        Me.chkListarEducacao2009_002.Size = New System.Drawing.Size(255, 18)
        Me.chkListarEducacao2009_002.TabIndex = 28
        Me.chkListarEducacao2009_002.Text = "Contas &Bancárias Vinculadas a Educação (25%)"
        Me.chkListarEducacao2009_002.UseVisualStyleBackColor = False
        '
        'chkListarEducacao2009_003
        '
        Me.chkListarEducacao2009_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarEducacao2009_003.Checked = True
        Me.chkListarEducacao2009_003.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarEducacao2009_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarEducacao2009_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarEducacao2009_003.Location = New System.Drawing.Point(15, 53)
        Me.chkListarEducacao2009_003.Name = "chkListarEducacao2009_003"
        Me.chkListarEducacao2009_003.Size = New System.Drawing.Size(247, 18)
        Me.chkListarEducacao2009_003.TabIndex = 29
        Me.chkListarEducacao2009_003.Text = "Percent&uais das Retenções"
        Me.chkListarEducacao2009_003.UseVisualStyleBackColor = False
        '
        'frameSaude2009
        '
        Me.frameSaude2009.BackColor = System.Drawing.SystemColors.Control
        Me.frameSaude2009.Controls.Add(Me.chkListar2009_004)
        Me.frameSaude2009.Controls.Add(Me.chkListar2009_003)
        Me.frameSaude2009.Controls.Add(Me.chkListar2009_002)
        Me.frameSaude2009.Controls.Add(Me.chkListar2009_001)
        Me.frameSaude2009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameSaude2009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameSaude2009.Location = New System.Drawing.Point(8, 275)
        Me.frameSaude2009.Name = "frameSaude2009"
        Me.frameSaude2009.Size = New System.Drawing.Size(533, 100)
        Me.frameSaude2009.TabIndex = 39
        Me.frameSaude2009.TabStop = False
        Me.frameSaude2009.Text = "Listar"
        Me.frameSaude2009.Visible = False
        '
        'chkListar2009_004
        '
        Me.chkListar2009_004.BackColor = System.Drawing.SystemColors.Control
        Me.chkListar2009_004.Checked = True
        Me.chkListar2009_004.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListar2009_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListar2009_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListar2009_004.Location = New System.Drawing.Point(15, 76)
        Me.chkListar2009_004.Name = "chkListar2009_004"
        Me.chkListar2009_004.Size = New System.Drawing.Size(215, 18)
        Me.chkListar2009_004.TabIndex = 43
        Me.chkListar2009_004.Text = "Restos a Pagar &Cancelados"
        Me.chkListar2009_004.UseVisualStyleBackColor = False
        '
        'chkListar2009_003
        '
        Me.chkListar2009_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkListar2009_003.Checked = True
        Me.chkListar2009_003.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListar2009_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListar2009_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListar2009_003.Location = New System.Drawing.Point(15, 56)
        Me.chkListar2009_003.Name = "chkListar2009_003"
        Me.chkListar2009_003.Size = New System.Drawing.Size(215, 18)
        Me.chkListar2009_003.TabIndex = 42
        Me.chkListar2009_003.Text = "Restos a Pagar &Anteriores"
        Me.chkListar2009_003.UseVisualStyleBackColor = False
        '
        'chkListar2009_002
        '
        Me.chkListar2009_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkListar2009_002.Checked = True
        Me.chkListar2009_002.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListar2009_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListar2009_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListar2009_002.Location = New System.Drawing.Point(15, 37)
        Me.chkListar2009_002.Name = "chkListar2009_002"
        Me.chkListar2009_002.Size = New System.Drawing.Size(215, 18)
        Me.chkListar2009_002.TabIndex = 41
        Me.chkListar2009_002.Text = "D&eduções da Despesa"
        Me.chkListar2009_002.UseVisualStyleBackColor = False
        '
        'chkListar2009_001
        '
        Me.chkListar2009_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkListar2009_001.Checked = True
        Me.chkListar2009_001.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListar2009_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListar2009_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListar2009_001.Location = New System.Drawing.Point(15, 16)
        Me.chkListar2009_001.Name = "chkListar2009_001"
        Me.chkListar2009_001.Size = New System.Drawing.Size(215, 18)
        Me.chkListar2009_001.TabIndex = 40
        Me.chkListar2009_001.Text = "&Percentuais"
        Me.chkListar2009_001.UseVisualStyleBackColor = False
        '
        'FrameSelecao
        '
        Me.FrameSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSelecao.Controls.Add(Me.cmbTabela)
        Me.FrameSelecao.Controls.Add(Me.Label1)
        Me.FrameSelecao.Controls.Add(Me.Label2)
        Me.FrameSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameSelecao.Location = New System.Drawing.Point(8, 156)
        Me.FrameSelecao.Name = "FrameSelecao"
        Me.FrameSelecao.Size = New System.Drawing.Size(533, 41)
        Me.FrameSelecao.TabIndex = 5
        Me.FrameSelecao.TabStop = False
        Me.FrameSelecao.Text = "Opção"
        '
        'cmbTabela
        '
        Me.cmbTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(88, 12)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(225, 21)
        Me.cmbTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbTabela.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(38, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Seleção:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(256, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(225, 13)
        Me.Label2.TabIndex = 33
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdEntidade)
        Me.Frame3D3.Controls.Add(Me.optListar_003)
        Me.Frame3D3.Controls.Add(Me.optListar_002)
        Me.Frame3D3.Controls.Add(Me.optListar_001)
        Me.Frame3D3.Controls.Add(Me.optListar_000)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 40)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(533, 113)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Listar"
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Caption = "Entidade:"
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.Str
        Me.mskcdEntidade.DescriptionLength = 22
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(165, 80)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdEntidade.Size = New System.Drawing.Size(362, 20)
        Me.mskcdEntidade.TabIndex = 4
        '
        'optListar_003
        '
        Me.optListar_003.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_003.Location = New System.Drawing.Point(32, 80)
        Me.optListar_003.Name = "optListar_003"
        Me.optListar_003.Size = New System.Drawing.Size(129, 18)
        Me.optListar_003.TabIndex = 3
        Me.optListar_003.TabStop = True
        Me.optListar_003.Text = "&Administração Indireta"
        Me.optListar_003.UseVisualStyleBackColor = False
        '
        'optListar_002
        '
        Me.optListar_002.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_002.Location = New System.Drawing.Point(32, 60)
        Me.optListar_002.Name = "optListar_002"
        Me.optListar_002.Size = New System.Drawing.Size(131, 18)
        Me.optListar_002.TabIndex = 2
        Me.optListar_002.TabStop = True
        Me.optListar_002.Text = "E&xecutivo"
        Me.optListar_002.UseVisualStyleBackColor = False
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(32, 40)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(123, 18)
        Me.optListar_001.TabIndex = 1
        Me.optListar_001.TabStop = True
        Me.optListar_001.Text = "&Legislativo"
        Me.optListar_001.UseVisualStyleBackColor = False
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(32, 20)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(115, 18)
        Me.optListar_000.TabIndex = 0
        Me.optListar_000.TabStop = True
        Me.optListar_000.Text = "&Geral"
        Me.optListar_000.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "I"
        SbbButtonBarButton1.CausesValidation = False
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Text = "Imprime"
        SbbButtonBarButton2.AccessKey = "L"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(553, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 17)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Valor:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOpcoesTabelasLRF
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(553, 438)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameEducacao2009)
        Me.Controls.Add(Me.frameSaude2009)
        Me.Controls.Add(Me.FrameSelecao)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Label3)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(450, 206)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmOpcoesTabelasLRF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Impressão das Tabelas da Lei de Responsabilidade Fiscal"
        Me.frameEducacao2009.ResumeLayout(False)
        Me.frameSaude2009.ResumeLayout(False)
        Me.FrameSelecao.ResumeLayout(False)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frameEducacao2009 As SUControls.SUFrame
    Public WithEvents chkListarEducacao2009_005 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_004 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_002 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_003 As SUControls.SUCheckBox
    Public WithEvents frameSaude2009 As SUControls.SUFrame
    Public WithEvents chkListar2009_004 As SUControls.SUCheckBox
    Public WithEvents chkListar2009_003 As SUControls.SUCheckBox
    Public WithEvents chkListar2009_002 As SUControls.SUCheckBox
    Public WithEvents chkListar2009_001 As SUControls.SUCheckBox
    Public WithEvents FrameSelecao As SUControls.SUFrame
    Public WithEvents cmbTabela As SUControls.SUComboBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents optListar_003 As SUControls.SUOptionButton
    Public WithEvents optListar_002 As SUControls.SUOptionButton
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents chkListarEducacao2009_006 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_010 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_008 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_007 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_009 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_001 As SUControls.SUCheckBox
    Public WithEvents chkListarEducacao2009_011 As SUControls.SUCheckBox
End Class
