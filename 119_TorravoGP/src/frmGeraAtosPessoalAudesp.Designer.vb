<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraAtosPessoalAudesp
    Inherits frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblEntidade = New SUControls.SULabel()
        Me.cboEntidade = New SUControls.SUComboBox()
        Me.mskExercicio = New SUControls.SUMask()
        Me.lblPeriodo = New SUControls.SULabel()
        Me.cboPeriodo = New SUControls.SUComboBox()
        Me.fraAtos = New SUControls.SUFrame()
        Me.chkTodos = New SUControls.SUCheckBox()
        Me.chkAtos = New SUControls.SUCheckBox()
        Me.chkCargo = New SUControls.SUCheckBox()
        Me.chkFuncao = New SUControls.SUCheckBox()
        Me.chkQuadro = New SUControls.SUCheckBox()
        Me.chkAgentes = New SUControls.SUCheckBox()
        Me.chkLotacao = New SUControls.SUCheckBox()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.mskcdnivel = New SUControls.SUMask()
        Me.fraRemuneracao = New SUControls.SUFrame()
        Me.chkTodosRemuneracao = New SUControls.SUCheckBox()
        Me.chkRemuneracao0 = New SUControls.SUCheckBox()
        Me.chkRemuneracao1 = New SUControls.SUCheckBox()
        Me.chkRemuneracao2 = New SUControls.SUCheckBox()
        Me.chkRemuneracao3 = New SUControls.SUCheckBox()
        Me.chkRemuneracao4 = New SUControls.SUCheckBox()
        Me.chkRemuneracao5 = New SUControls.SUCheckBox()
        Me.lblDestino = New SUControls.SULabel()
        Me.drvUnidade = New SUControls.SUDriveListBox()
        Me.dirDiretorio = New SUControls.SUDirListBox()
        Me.lblMensagemInformativa = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAtos.SuspendLayout()
        Me.fraRemuneracao.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(516, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblEntidade
        '
        Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidade.Text = "Entidade:"
        Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidade.Location = New System.Drawing.Point(12, 52)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(90, 17)
        Me.lblEntidade.TabIndex = 30
        '
        'cboEntidade
        '
        Me.cboEntidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEntidade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEntidade.Location = New System.Drawing.Point(104, 48)
        Me.cboEntidade.Name = "cboEntidade"
        Me.cboEntidade.Size = New System.Drawing.Size(400, 21)
        Me.cboEntidade.TabIndex = 0
        '
        'mskExercicio
        '
        Me.mskExercicio.Caption = "Exercício:"
        Me.mskExercicio.ConsiderNullAsZero = False
        Me.mskExercicio.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskExercicio.KeyPreview = True
        Me.mskExercicio.Mask = "####"
        Me.mskExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExercicio.Location = New System.Drawing.Point(12, 74)
        Me.mskExercicio.Name = "mskExercicio"
        Me.mskExercicio.Size = New System.Drawing.Size(200, 20)
        Me.mskExercicio.TabIndex = 1
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.Text = "Mês:"
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.Location = New System.Drawing.Point(230, 78)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(50, 17)
        Me.lblPeriodo.TabIndex = 31
        '
        'cboPeriodo
        '
        Me.cboPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriodo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPeriodo.Location = New System.Drawing.Point(284, 74)
        Me.cboPeriodo.Name = "cboPeriodo"
        Me.cboPeriodo.Size = New System.Drawing.Size(140, 21)
        Me.cboPeriodo.TabIndex = 2
        '
        'fraAtos
        '
        Me.fraAtos.BackColor = System.Drawing.SystemColors.Control
        Me.fraAtos.Text = "Atos de Pessoal"
        Me.fraAtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAtos.Location = New System.Drawing.Point(12, 100)
        Me.fraAtos.Name = "fraAtos"
        Me.fraAtos.Size = New System.Drawing.Size(245, 200)
        Me.fraAtos.TabIndex = 3
        '
        'chkTodos
        '
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.Text = "&Todos"
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.Location = New System.Drawing.Point(10, 18)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(220, 18)
        Me.chkTodos.TabIndex = 0
        '
        'chkAtos
        '
        Me.chkAtos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtos.Text = "Atos &Normativos"
        Me.chkAtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtos.Location = New System.Drawing.Point(10, 38)
        Me.chkAtos.Name = "chkAtos"
        Me.chkAtos.Size = New System.Drawing.Size(220, 18)
        Me.chkAtos.TabIndex = 1
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Text = "&Cargos"
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.Location = New System.Drawing.Point(10, 58)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(220, 18)
        Me.chkCargo.TabIndex = 2
        '
        'chkFuncao
        '
        Me.chkFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncao.Text = "&Funções"
        Me.chkFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncao.Location = New System.Drawing.Point(10, 78)
        Me.chkFuncao.Name = "chkFuncao"
        Me.chkFuncao.Size = New System.Drawing.Size(220, 18)
        Me.chkFuncao.TabIndex = 3
        '
        'chkQuadro
        '
        Me.chkQuadro.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuadro.Text = "&Quadro de Pessoal"
        Me.chkQuadro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuadro.Location = New System.Drawing.Point(10, 98)
        Me.chkQuadro.Name = "chkQuadro"
        Me.chkQuadro.Size = New System.Drawing.Size(220, 18)
        Me.chkQuadro.TabIndex = 4
        '
        'chkAgentes
        '
        Me.chkAgentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgentes.Text = "&Agentes Públicos"
        Me.chkAgentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgentes.Location = New System.Drawing.Point(10, 118)
        Me.chkAgentes.Name = "chkAgentes"
        Me.chkAgentes.Size = New System.Drawing.Size(220, 18)
        Me.chkAgentes.TabIndex = 5
        '
        'chkLotacao
        '
        Me.chkLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLotacao.Text = "&Lotação dos Agentes Públicos"
        Me.chkLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLotacao.Location = New System.Drawing.Point(10, 138)
        Me.chkLotacao.Name = "chkLotacao"
        Me.chkLotacao.Size = New System.Drawing.Size(230, 18)
        Me.chkLotacao.TabIndex = 6
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.Mask = "###"
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.Location = New System.Drawing.Point(10, 158)
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Size = New System.Drawing.Size(225, 20)
        Me.mskcdOrganograma.TabIndex = 7
        '
        'mskcdnivel
        '
        Me.mskcdnivel.Caption = "Nível:"
        Me.mskcdnivel.ConsiderNullAsZero = False
        Me.mskcdnivel.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdnivel.KeyPreview = True
        Me.mskcdnivel.HelpButton = True
        Me.mskcdnivel.Mask = "###"
        Me.mskcdnivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdnivel.Location = New System.Drawing.Point(10, 178)
        Me.mskcdnivel.Name = "mskcdnivel"
        Me.mskcdnivel.Size = New System.Drawing.Size(225, 20)
        Me.mskcdnivel.TabIndex = 8
        '
        'fraRemuneracao
        '
        Me.fraRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRemuneracao.Text = "Remuneração"
        Me.fraRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRemuneracao.Location = New System.Drawing.Point(262, 100)
        Me.fraRemuneracao.Name = "fraRemuneracao"
        Me.fraRemuneracao.Size = New System.Drawing.Size(245, 160)
        Me.fraRemuneracao.TabIndex = 4
        '
        'chkTodosRemuneracao
        '
        Me.chkTodosRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodosRemuneracao.Text = "T&odos"
        Me.chkTodosRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodosRemuneracao.Location = New System.Drawing.Point(10, 18)
        Me.chkTodosRemuneracao.Name = "chkTodosRemuneracao"
        Me.chkTodosRemuneracao.Size = New System.Drawing.Size(225, 18)
        Me.chkTodosRemuneracao.TabIndex = 0
        '
        'chkRemuneracao0
        '
        Me.chkRemuneracao0.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao0.Text = "Aposentados e Pensionistas"
        Me.chkRemuneracao0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao0.Location = New System.Drawing.Point(10, 38)
        Me.chkRemuneracao0.Name = "chkRemuneracao0"
        Me.chkRemuneracao0.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao0.TabIndex = 1
        '
        'chkRemuneracao1
        '
        Me.chkRemuneracao1.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao1.Text = "Verbas Remuneratórias"
        Me.chkRemuneracao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao1.Location = New System.Drawing.Point(10, 58)
        Me.chkRemuneracao1.Name = "chkRemuneracao1"
        Me.chkRemuneracao1.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao1.TabIndex = 2
        '
        'chkRemuneracao2
        '
        Me.chkRemuneracao2.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao2.Text = "Folha Ordinária"
        Me.chkRemuneracao2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao2.Location = New System.Drawing.Point(10, 78)
        Me.chkRemuneracao2.Name = "chkRemuneracao2"
        Me.chkRemuneracao2.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao2.TabIndex = 3
        '
        'chkRemuneracao3
        '
        Me.chkRemuneracao3.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao3.Text = "Folha Suplementar"
        Me.chkRemuneracao3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao3.Location = New System.Drawing.Point(10, 98)
        Me.chkRemuneracao3.Name = "chkRemuneracao3"
        Me.chkRemuneracao3.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao3.TabIndex = 4
        '
        'chkRemuneracao4
        '
        Me.chkRemuneracao4.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao4.Text = "Pagamento da Folha Ordinária"
        Me.chkRemuneracao4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao4.Location = New System.Drawing.Point(10, 118)
        Me.chkRemuneracao4.Name = "chkRemuneracao4"
        Me.chkRemuneracao4.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao4.TabIndex = 5
        '
        'chkRemuneracao5
        '
        Me.chkRemuneracao5.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao5.Text = "Resumo Mensal da Folha"
        Me.chkRemuneracao5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao5.Location = New System.Drawing.Point(10, 138)
        Me.chkRemuneracao5.Name = "chkRemuneracao5"
        Me.chkRemuneracao5.Size = New System.Drawing.Size(225, 18)
        Me.chkRemuneracao5.TabIndex = 6
        '
        'lblDestino
        '
        Me.lblDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lblDestino.Text = "Destino:"
        Me.lblDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestino.Location = New System.Drawing.Point(12, 308)
        Me.lblDestino.Name = "lblDestino"
        Me.lblDestino.Size = New System.Drawing.Size(90, 17)
        Me.lblDestino.TabIndex = 32
        '
        'drvUnidade
        '
        Me.drvUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.drvUnidade.Location = New System.Drawing.Point(104, 304)
        Me.drvUnidade.Name = "drvUnidade"
        Me.drvUnidade.Size = New System.Drawing.Size(400, 21)
        Me.drvUnidade.TabIndex = 5
        '
        'dirDiretorio
        '
        Me.dirDiretorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dirDiretorio.Location = New System.Drawing.Point(104, 328)
        Me.dirDiretorio.Name = "dirDiretorio"
        Me.dirDiretorio.Size = New System.Drawing.Size(400, 90)
        Me.dirDiretorio.TabIndex = 6
        '
        'lblMensagemInformativa
        '
        Me.lblMensagemInformativa.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagemInformativa.Text = ""
        Me.lblMensagemInformativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagemInformativa.Location = New System.Drawing.Point(12, 424)
        Me.lblMensagemInformativa.Name = "lblMensagemInformativa"
        Me.lblMensagemInformativa.Size = New System.Drawing.Size(492, 17)
        Me.lblMensagemInformativa.TabIndex = 33
        '
        'frmGeraAtosPessoalAudesp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(516, 448)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblEntidade)
        Me.Controls.Add(Me.cboEntidade)
        Me.Controls.Add(Me.mskExercicio)
        Me.Controls.Add(Me.lblPeriodo)
        Me.Controls.Add(Me.cboPeriodo)
        Me.Controls.Add(Me.fraAtos)
        Me.fraAtos.Controls.Add(Me.chkTodos)
        Me.fraAtos.Controls.Add(Me.chkAtos)
        Me.fraAtos.Controls.Add(Me.chkCargo)
        Me.fraAtos.Controls.Add(Me.chkFuncao)
        Me.fraAtos.Controls.Add(Me.chkQuadro)
        Me.fraAtos.Controls.Add(Me.chkAgentes)
        Me.fraAtos.Controls.Add(Me.chkLotacao)
        Me.fraAtos.Controls.Add(Me.mskcdOrganograma)
        Me.fraAtos.Controls.Add(Me.mskcdnivel)
        Me.Controls.Add(Me.fraRemuneracao)
        Me.fraRemuneracao.Controls.Add(Me.chkTodosRemuneracao)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao0)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao1)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao2)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao3)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao4)
        Me.fraRemuneracao.Controls.Add(Me.chkRemuneracao5)
        Me.Controls.Add(Me.lblDestino)
        Me.Controls.Add(Me.drvUnidade)
        Me.Controls.Add(Me.dirDiretorio)
        Me.Controls.Add(Me.lblMensagemInformativa)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraAtosPessoalAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atos de Pessoal"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAtos.ResumeLayout(False)
        Me.fraRemuneracao.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents cboEntidade As SUControls.SUComboBox
    Public WithEvents mskExercicio As SUControls.SUMask
    Public WithEvents lblPeriodo As SUControls.SULabel
    Public WithEvents cboPeriodo As SUControls.SUComboBox
    Friend WithEvents fraAtos As SUControls.SUFrame
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents chkAtos As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents chkFuncao As SUControls.SUCheckBox
    Public WithEvents chkQuadro As SUControls.SUCheckBox
    Public WithEvents chkAgentes As SUControls.SUCheckBox
    Public WithEvents chkLotacao As SUControls.SUCheckBox
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents mskcdnivel As SUControls.SUMask
    Friend WithEvents fraRemuneracao As SUControls.SUFrame
    Public WithEvents chkTodosRemuneracao As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao0 As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao1 As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao2 As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao3 As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao4 As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao5 As SUControls.SUCheckBox
    Friend WithEvents lblDestino As SUControls.SULabel
    Public WithEvents drvUnidade As SUControls.SUDriveListBox
    Public WithEvents dirDiretorio As SUControls.SUDirListBox
    Public WithEvents lblMensagemInformativa As SUControls.SULabel
End Class
