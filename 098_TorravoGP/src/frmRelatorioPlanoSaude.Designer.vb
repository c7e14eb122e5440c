<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioPlanoSaude
    Inherits frmBase

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioPlanoSaude))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fra_Relatorio = New SUControls.SUFrame()
        Me.chkListarDespesasAnaliticas = New SUControls.SUCheckBox()
        Me.chkSomenteAtivos = New SUControls.SUCheckBox()
        Me.chkQuebraPaginaOperadora = New SUControls.SUCheckBox()
        Me.mskDataDe = New SUControls.SUMask()
        Me.mskDataAte = New SUControls.SUMask()
        Me.mskcdOperadora = New SUControls.SUMask()
        Me.lst_Opcao = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbl_Relatorio = New SUControls.SULabel()
        Me.fra_Relatorio.SuspendLayout()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fra_Relatorio
        '
        Me.fra_Relatorio.BackColor = System.Drawing.SystemColors.Control
        Me.fra_Relatorio.Controls.Add(Me.chkListarDespesasAnaliticas)
        Me.fra_Relatorio.Controls.Add(Me.chkSomenteAtivos)
        Me.fra_Relatorio.Controls.Add(Me.chkQuebraPaginaOperadora)
        Me.fra_Relatorio.Controls.Add(Me.mskDataDe)
        Me.fra_Relatorio.Controls.Add(Me.mskDataAte)
        Me.fra_Relatorio.Controls.Add(Me.mskcdOperadora)
        Me.fra_Relatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fra_Relatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra_Relatorio.HelpContextID = 699000
        Me.fra_Relatorio.Location = New System.Drawing.Point(288, 40)
        Me.fra_Relatorio.Name = "fra_Relatorio"
        Me.fra_Relatorio.Size = New System.Drawing.Size(425, 151)
        Me.fra_Relatorio.TabIndex = 1
        Me.fra_Relatorio.TabStop = False
        Me.fra_Relatorio.Text = "Filtros de emissão do relatório"
        '
        'chkListarDespesasAnaliticas
        '
        Me.chkListarDespesasAnaliticas.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarDespesasAnaliticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarDespesasAnaliticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarDespesasAnaliticas.Location = New System.Drawing.Point(68, 122)
        Me.chkListarDespesasAnaliticas.Name = "chkListarDespesasAnaliticas"
        Me.chkListarDespesasAnaliticas.Size = New System.Drawing.Size(347, 18)
        Me.chkListarDespesasAnaliticas.TabIndex = 9
        Me.chkListarDespesasAnaliticas.Text = "Detalhar &Despesas Lançadas"
        Me.chkListarDespesasAnaliticas.UseVisualStyleBackColor = False
        '
        'chkSomenteAtivos
        '
        Me.chkSomenteAtivos.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteAtivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteAtivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteAtivos.Location = New System.Drawing.Point(68, 80)
        Me.chkSomenteAtivos.Name = "chkSomenteAtivos"
        Me.chkSomenteAtivos.Size = New System.Drawing.Size(347, 18)
        Me.chkSomenteAtivos.TabIndex = 4
        Me.chkSomenteAtivos.Text = "Somente Beneficiários &Ativos"
        Me.chkSomenteAtivos.UseVisualStyleBackColor = False
        '
        'chkQuebraPaginaOperadora
        '
        Me.chkQuebraPaginaOperadora.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebraPaginaOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebraPaginaOperadora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebraPaginaOperadora.Location = New System.Drawing.Point(68, 101)
        Me.chkQuebraPaginaOperadora.Name = "chkQuebraPaginaOperadora"
        Me.chkQuebraPaginaOperadora.Size = New System.Drawing.Size(347, 18)
        Me.chkQuebraPaginaOperadora.TabIndex = 5
        Me.chkQuebraPaginaOperadora.Text = "Quebra de Página por &Operadora"
        Me.chkQuebraPaginaOperadora.UseVisualStyleBackColor = False
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "Período:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.HelpContextID = 699000
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(16, 32)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Size = New System.Drawing.Size(121, 20)
        Me.mskDataDe.TabIndex = 1
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "à:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.HelpContextID = 699000
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(144, 32)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Size = New System.Drawing.Size(89, 20)
        Me.mskDataAte.TabIndex = 2
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.SUHorizontalCenter
        Me.mskcdOperadora.Caption = "Operadora:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DataType = SUControls.SUMaskDataType.SUWholeNumber
        Me.mskcdOperadora.DescriptionLength = 25
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.HelpContextID = 699000
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(4, 56)
        Me.mskcdOperadora.Mask = "##0"
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(399, 20)
        Me.mskcdOperadora.TabIndex = 3
        '
        'lst_Opcao
        '
        Me.lst_Opcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_Opcao.HelpContextID = 699000
        Me.lst_Opcao.Location = New System.Drawing.Point(8, 56)
        Me.lst_Opcao.Name = "lst_Opcao"
        Me.lst_Opcao.Size = New System.Drawing.Size(273, 134)
        Me.lst_Opcao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(722, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'lbl_Relatorio
        '
        Me.lbl_Relatorio.AutoSize = True
        Me.lbl_Relatorio.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_Relatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Relatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Relatorio.Location = New System.Drawing.Point(8, 40)
        Me.lbl_Relatorio.Name = "lbl_Relatorio"
        Me.lbl_Relatorio.Size = New System.Drawing.Size(94, 13)
        Me.lbl_Relatorio.TabIndex = 8
        Me.lbl_Relatorio.Text = "Lista de Relatórios"
        '
        'frmRelatorioPlanoSaude
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(722, 200)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fra_Relatorio)
        Me.Controls.Add(Me.lst_Opcao)
        Me.Controls.Add(Me.lbl_Relatorio)
        Me.HelpContextID = 699000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 213)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelatorioPlanoSaude"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relatórios"
        Me.fra_Relatorio.ResumeLayout(False)
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

    Public WithEvents fra_Relatorio As SUControls.SUFrame
    Public WithEvents chkListarDespesasAnaliticas As SUControls.SUCheckBox
    Public WithEvents chkSomenteAtivos As SUControls.SUCheckBox
    Public WithEvents chkQuebraPaginaOperadora As SUControls.SUCheckBox
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents mskcdOperadora As SUControls.SUMask
    Public WithEvents lst_Opcao As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbl_Relatorio As SUControls.SULabel
End Class
