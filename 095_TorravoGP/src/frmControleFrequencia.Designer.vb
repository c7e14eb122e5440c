<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControleFrequencia
    Inherits Torravo.GP.frmBase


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

    Public WithEvents LstImagens As SUControls.SUImageList
    Public WithEvents LstImagens_Control As System.Windows.Forms.ImageList

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControleFrequencia))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.LstImagens = New SUControls.SUImageList()
        Me.LstImagens_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFiltro = New SUControls.SUFrame()
        Me.cboTipoOcorrencia = New SUControls.SUComboBox()
        Me.chkSomenteMatriculacomlancamento = New SUControls.SUCheckBox()
        Me.chkSomenteRegistroNaoVerificado = New SUControls.SUCheckBox()
        Me.lblTipo = New SUControls.SULabel()
        Me.mskDtRef = New SUControls.SUMask()
        Me.trgGradeFuncionario = New SUControls.SUGrid()
        Me.ocxPesquisa = New SUControls.SUFrame()
        Me.txtcdMatricula = New SUControls.SUMask()
        Me.txtnmPessoa = New SUControls.SUMask()
        CType(Me.LstImagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltro.SuspendLayout()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGradeFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxPesquisa.SuspendLayout()
        CType(Me.txtcdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstImagens
        '
        Me.LstImagens.ImageList = Me.LstImagens_Control
        Me.LstImagens.MaskColor = System.Drawing.Color.Silver
        Me.LstImagens.Name = "LstImagens"
        Me.LstImagens.Name6 = "LstImagens"
        Me.LstImagens.ParentForm = Me
        '
        'LstImagens_Control
        '
        Me.LstImagens_Control.ImageStream = CType(resources.GetObject("LstImagens_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstImagens_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.LstImagens_Control.Images.SetKeyName(0, "")
        Me.LstImagens_Control.Images.SetKeyName(1, "")
        Me.LstImagens_Control.Images.SetKeyName(2, "")
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "P"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Pesquisa"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Verbas Flex"
        SuButtonBarButton6.AccessKey = "I"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Imprime"
        SuButtonBarButton7.AccessKey = "L"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1175, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraFiltro
        '
        Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro.Controls.Add(Me.cboTipoOcorrencia)
        Me.fraFiltro.Controls.Add(Me.chkSomenteMatriculacomlancamento)
        Me.fraFiltro.Controls.Add(Me.chkSomenteRegistroNaoVerificado)
        Me.fraFiltro.Controls.Add(Me.lblTipo)
        Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro.Location = New System.Drawing.Point(8, 68)
        Me.fraFiltro.Name = "fraFiltro"
        Me.fraFiltro.Size = New System.Drawing.Size(763, 48)
        Me.fraFiltro.TabIndex = 1
        Me.fraFiltro.TabStop = False
        Me.fraFiltro.Text = "Filtro:"
        '
        'cboTipoOcorrencia
        '
        Me.cboTipoOcorrencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoOcorrencia.Location = New System.Drawing.Point(561, 19)
        Me.cboTipoOcorrencia.Name = "cboTipoOcorrencia"
        Me.cboTipoOcorrencia.Size = New System.Drawing.Size(185, 21)
        Me.cboTipoOcorrencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoOcorrencia.TabIndex = 4
        '
        'chkSomenteMatriculacomlancamento
        '
        Me.chkSomenteMatriculacomlancamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteMatriculacomlancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteMatriculacomlancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteMatriculacomlancamento.Location = New System.Drawing.Point(32, 18)
        Me.chkSomenteMatriculacomlancamento.Name = "chkSomenteMatriculacomlancamento"
        Me.chkSomenteMatriculacomlancamento.Size = New System.Drawing.Size(208, 25)
        Me.chkSomenteMatriculacomlancamento.TabIndex = 2
        Me.chkSomenteMatriculacomlancamento.Text = "Somente matrícula com lançamento"
        Me.chkSomenteMatriculacomlancamento.UseVisualStyleBackColor = False
        '
        'chkSomenteRegistroNaoVerificado
        '
        Me.chkSomenteRegistroNaoVerificado.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteRegistroNaoVerificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteRegistroNaoVerificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteRegistroNaoVerificado.Location = New System.Drawing.Point(248, 22)
        Me.chkSomenteRegistroNaoVerificado.Name = "chkSomenteRegistroNaoVerificado"
        Me.chkSomenteRegistroNaoVerificado.Size = New System.Drawing.Size(189, 19)
        Me.chkSomenteRegistroNaoVerificado.TabIndex = 3
        Me.chkSomenteRegistroNaoVerificado.Text = "Somente registro não verificado"
        Me.chkSomenteRegistroNaoVerificado.UseVisualStyleBackColor = False
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(456, 24)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(101, 13)
        Me.lblTipo.TabIndex = 7
        Me.lblTipo.Text = "Tipo de Ocorrência:"
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data Referência:"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtRef.Enabled = False
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(12, 44)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.vsNone
        Me.mskDtRef.Size = New System.Drawing.Size(154, 20)
        Me.mskDtRef.TabIndex = 5
        '
        'trgGradeFuncionario
        '
        Me.trgGradeFuncionario.AutoRedraw = True
        Me.trgGradeFuncionario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGradeFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGradeFuncionario.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgGradeFuncionario.Layouts.Add(SuGridLayout1)
        Me.trgGradeFuncionario.Location = New System.Drawing.Point(4, 172)
        Me.trgGradeFuncionario.Name = "trgGradeFuncionario"
        Me.trgGradeFuncionario.Size = New System.Drawing.Size(1161, 394)
        Me.trgGradeFuncionario.TabIndex = 6
        Me.trgGradeFuncionario.UserLayout = False
        '
        'ocxPesquisa
        '
        Me.ocxPesquisa.BackColor = System.Drawing.SystemColors.Control
        Me.ocxPesquisa.Controls.Add(Me.txtcdMatricula)
        Me.ocxPesquisa.Controls.Add(Me.txtnmPessoa)
        Me.ocxPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxPesquisa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxPesquisa.Location = New System.Drawing.Point(8, 120)
        Me.ocxPesquisa.Name = "ocxPesquisa"
        Me.ocxPesquisa.Size = New System.Drawing.Size(763, 48)
        Me.ocxPesquisa.TabIndex = 8
        Me.ocxPesquisa.TabStop = False
        Me.ocxPesquisa.Text = "Pesquisa:"
        '
        'txtcdMatricula
        '
        Me.txtcdMatricula.Caption = "Matrícula:"
        Me.txtcdMatricula.ConsiderNullAsZero = False
        Me.txtcdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdMatricula.KeyPreview = True
        Me.txtcdMatricula.Location = New System.Drawing.Point(8, 20)
        Me.txtcdMatricula.MaxLength = 50
        Me.txtcdMatricula.Name = "txtcdMatricula"
        Me.txtcdMatricula.Size = New System.Drawing.Size(181, 20)
        Me.txtcdMatricula.TabIndex = 9
        Me.txtcdMatricula.Visible = False
        '
        'txtnmPessoa
        '
        Me.txtnmPessoa.Caption = "Nome:"
        Me.txtnmPessoa.ConsiderNullAsZero = False
        Me.txtnmPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoa.KeyPreview = True
        Me.txtnmPessoa.Location = New System.Drawing.Point(216, 20)
        Me.txtnmPessoa.MaxLength = 50
        Me.txtnmPessoa.Name = "txtnmPessoa"
        Me.txtnmPessoa.Size = New System.Drawing.Size(537, 20)
        Me.txtnmPessoa.TabIndex = 10
        Me.txtnmPessoa.Visible = False
        '
        'frmControleFrequencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1175, 572)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraFiltro)
        Me.Controls.Add(Me.mskDtRef)
        Me.Controls.Add(Me.trgGradeFuncionario)
        Me.Controls.Add(Me.ocxPesquisa)
        Me.HelpContextID = 952000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(52, 59)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmControleFrequencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentoFre"
        Me.Text = "Controle de Frequência"
        CType(Me.LstImagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltro.ResumeLayout(False)
        Me.fraFiltro.PerformLayout()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGradeFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxPesquisa.ResumeLayout(False)
        CType(Me.txtcdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraFiltro As SUControls.SUFrame
    Public WithEvents cboTipoOcorrencia As SUControls.SUComboBox
    Public WithEvents chkSomenteMatriculacomlancamento As SUControls.SUCheckBox
    Public WithEvents chkSomenteRegistroNaoVerificado As SUControls.SUCheckBox
    Public WithEvents lblTipo As SUControls.SULabel
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents trgGradeFuncionario As SUControls.SUGrid
    Public WithEvents ocxPesquisa As SUControls.SUFrame
    Public WithEvents txtcdMatricula As SUControls.SUMask
    Public WithEvents txtnmPessoa As SUControls.SUMask
End Class
