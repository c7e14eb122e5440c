Imports GP.Comum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoRegistro
    Inherits frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoricoRegistro))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoBancario = New SUControls.SUGrid()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoCargaHoraria = New SUControls.SUGrid()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoDependentes = New SUControls.SUGrid()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdEvento = New SUControls.SUGrid()
        Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoSindicato = New SUControls.SUGrid()
        Me.SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoServicoAnterior = New SUControls.SUGrid()
        Me.SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
        Me.trgTempoServico = New SUControls.SUGrid()
        Me.SSTab1_TabPage7 = New System.Windows.Forms.TabPage()
        Me.grdIndicadorFuncional = New SUControls.SUGrid()
        Me.panExporta = New SUControls.SUPictureBox()
        Me.fraImprime = New SUControls.SUFrame()
        Me.chkTempoServico = New SUControls.SUCheckBox()
        Me.chkIndicadorFuncional = New SUControls.SUCheckBox()
        Me.chkGuiaCargaHor = New SUControls.SUCheckBox()
        Me.chkGuiaTodos = New SUControls.SUCheckBox()
        Me.chkGuiaDependente = New SUControls.SUCheckBox()
        Me.chkGuiaTempoAnterior = New SUControls.SUCheckBox()
        Me.chkGuiaSindicato = New SUControls.SUCheckBox()
        Me.chkGuiaEventos = New SUControls.SUCheckBox()
        Me.chkGuiaBancario = New SUControls.SUCheckBox()
        Me.cmdOkexporta = New SUControls.SUCommandButton()
        Me.cmdCancelexporta = New SUControls.SUCommandButton()
        Me.fraExporta = New SUControls.SUFrame()
        Me.optGeralexp = New SUControls.SUOptionButton()
        Me.optEspecificoexp = New SUControls.SUOptionButton()
        Me.chkAcentuacao = New SUControls.SUCheckBox()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtNrFichaRegistro = New SUControls.SUMask()
        Me.Label4_000 = New SUControls.SULabel()
        Me.Label2_000 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.lblnmFilial = New SUControls.SULabel()
        Me.label1 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.grdHistoricoBancario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.grdHistoricoCargaHoraria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage2.SuspendLayout()
        CType(Me.grdHistoricoDependentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage3.SuspendLayout()
        CType(Me.grdEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage4.SuspendLayout()
        CType(Me.grdHistoricoSindicato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage5.SuspendLayout()
        CType(Me.grdHistoricoServicoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage6.SuspendLayout()
        CType(Me.trgTempoServico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage7.SuspendLayout()
        CType(Me.grdIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panExporta.SuspendLayout()
        Me.fraImprime.SuspendLayout()
        Me.fraExporta.SuspendLayout()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage5)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage6)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage7)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(9, 108)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(964, 225)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0S
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.grdHistoricoBancario)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Bancário"
        '
        'grdHistoricoBancario
        '
        Me.grdHistoricoBancario.AutoRedraw = True
        Me.grdHistoricoBancario.ExtendLastColumn = False
        Me.grdHistoricoBancario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdHistoricoBancario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoBancario.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.grdHistoricoBancario.Layouts.Add(SuGridLayout1)
        Me.grdHistoricoBancario.Location = New System.Drawing.Point(8, 12)
        Me.grdHistoricoBancario.Name = "grdHistoricoBancario"
        Me.grdHistoricoBancario.Size = New System.Drawing.Size(945, 178)
        Me.grdHistoricoBancario.TabIndex = 5
        Me.grdHistoricoBancario.UserLayout = False
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.grdHistoricoCargaHoraria)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Carga Horária"
        '
        'grdHistoricoCargaHoraria
        '
        Me.grdHistoricoCargaHoraria.AutoRedraw = True
        Me.grdHistoricoCargaHoraria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdHistoricoCargaHoraria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoCargaHoraria.KeyPreview = True
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn2)
        SuGridLayout2.Columns.Add(SuGridColumn3)
        Me.grdHistoricoCargaHoraria.Layouts.Add(SuGridLayout2)
        Me.grdHistoricoCargaHoraria.Location = New System.Drawing.Point(8, 12)
        Me.grdHistoricoCargaHoraria.Name = "grdHistoricoCargaHoraria"
        Me.grdHistoricoCargaHoraria.Size = New System.Drawing.Size(946, 160)
        Me.grdHistoricoCargaHoraria.TabIndex = 6
        Me.grdHistoricoCargaHoraria.UserLayout = False
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.grdHistoricoDependentes)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Dependentes"
        '
        'grdHistoricoDependentes
        '
        Me.grdHistoricoDependentes.AutoRedraw = True
        Me.grdHistoricoDependentes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdHistoricoDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoDependentes.KeyPreview = True
        SuGridColumn4.Editable = True
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Editable = True
        SuGridColumn5.Mask = "&&&&&"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn4)
        SuGridLayout3.Columns.Add(SuGridColumn5)
        Me.grdHistoricoDependentes.Layouts.Add(SuGridLayout3)
        Me.grdHistoricoDependentes.Location = New System.Drawing.Point(8, 12)
        Me.grdHistoricoDependentes.Name = "grdHistoricoDependentes"
        Me.grdHistoricoDependentes.Size = New System.Drawing.Size(946, 160)
        Me.grdHistoricoDependentes.TabIndex = 7
        Me.grdHistoricoDependentes.UserLayout = False
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.grdEvento)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Eventos"
        '
        'grdEvento
        '
        Me.grdEvento.AutoRedraw = True
        Me.grdEvento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEvento.KeyPreview = True
        SuGridColumn6.Editable = True
        SuGridColumn6.Mask = "&&&&&"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Editable = True
        SuGridColumn7.Mask = "&&&&&"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn6)
        SuGridLayout4.Columns.Add(SuGridColumn7)
        Me.grdEvento.Layouts.Add(SuGridLayout4)
        Me.grdEvento.Location = New System.Drawing.Point(8, 12)
        Me.grdEvento.Name = "grdEvento"
        Me.grdEvento.Size = New System.Drawing.Size(946, 160)
        Me.grdEvento.TabIndex = 8
        Me.grdEvento.UserLayout = False
        '
        'SSTab1_TabPage4
        '
        Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage4.Controls.Add(Me.grdHistoricoSindicato)
        Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
        Me.SSTab1_TabPage4.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage4.TabIndex = 4
        Me.SSTab1_TabPage4.Text = "Sindicato"
        '
        'grdHistoricoSindicato
        '
        Me.grdHistoricoSindicato.AutoRedraw = True
        Me.grdHistoricoSindicato.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdHistoricoSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoSindicato.KeyPreview = True
        SuGridColumn8.Editable = True
        SuGridColumn8.Mask = "&&&&&"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Editable = True
        SuGridColumn9.Mask = "&&&&&"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout5.Columns.Add(SuGridColumn8)
        SuGridLayout5.Columns.Add(SuGridColumn9)
        Me.grdHistoricoSindicato.Layouts.Add(SuGridLayout5)
        Me.grdHistoricoSindicato.Location = New System.Drawing.Point(8, 12)
        Me.grdHistoricoSindicato.Name = "grdHistoricoSindicato"
        Me.grdHistoricoSindicato.Size = New System.Drawing.Size(946, 160)
        Me.grdHistoricoSindicato.TabIndex = 9
        Me.grdHistoricoSindicato.UserLayout = False
        '
        'SSTab1_TabPage5
        '
        Me.SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage5.Controls.Add(Me.grdHistoricoServicoAnterior)
        Me.SSTab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage5.Name = "SSTab1_TabPage5"
        Me.SSTab1_TabPage5.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage5.TabIndex = 5
        Me.SSTab1_TabPage5.Text = "Tempo Anterior"
        '
        'grdHistoricoServicoAnterior
        '
        Me.grdHistoricoServicoAnterior.AutoRedraw = True
        Me.grdHistoricoServicoAnterior.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdHistoricoServicoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoServicoAnterior.KeyPreview = True
        SuGridColumn10.Editable = True
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Editable = True
        SuGridColumn11.Mask = "&&&&&"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn11.ZeroIsValid = False
        SuGridLayout6.Columns.Add(SuGridColumn10)
        SuGridLayout6.Columns.Add(SuGridColumn11)
        Me.grdHistoricoServicoAnterior.Layouts.Add(SuGridLayout6)
        Me.grdHistoricoServicoAnterior.Location = New System.Drawing.Point(8, 12)
        Me.grdHistoricoServicoAnterior.Name = "grdHistoricoServicoAnterior"
        Me.grdHistoricoServicoAnterior.Size = New System.Drawing.Size(946, 160)
        Me.grdHistoricoServicoAnterior.TabIndex = 10
        Me.grdHistoricoServicoAnterior.UserLayout = False
        '
        'SSTab1_TabPage6
        '
        Me.SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage6.Controls.Add(Me.trgTempoServico)
        Me.SSTab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage6.Name = "SSTab1_TabPage6"
        Me.SSTab1_TabPage6.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage6.TabIndex = 6
        Me.SSTab1_TabPage6.Text = "Tempo de Serviço"
        '
        'trgTempoServico
        '
        Me.trgTempoServico.AutoRedraw = True
        Me.trgTempoServico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTempoServico.KeyPreview = True
        SuGridColumn12.Editable = True
        SuGridColumn12.Mask = "&&&&&"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Editable = True
        SuGridColumn13.Mask = "&&&&&"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn13.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn13.ZeroIsValid = False
        SuGridLayout7.Columns.Add(SuGridColumn12)
        SuGridLayout7.Columns.Add(SuGridColumn13)
        Me.trgTempoServico.Layouts.Add(SuGridLayout7)
        Me.trgTempoServico.Location = New System.Drawing.Point(8, 12)
        Me.trgTempoServico.Name = "trgTempoServico"
        Me.trgTempoServico.Size = New System.Drawing.Size(946, 178)
        Me.trgTempoServico.TabIndex = 11
        Me.trgTempoServico.UserLayout = False
        '
        'SSTab1_TabPage7
        '
        Me.SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage7.Controls.Add(Me.grdIndicadorFuncional)
        Me.SSTab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage7.Name = "SSTab1_TabPage7"
        Me.SSTab1_TabPage7.Size = New System.Drawing.Size(956, 197)
        Me.SSTab1_TabPage7.TabIndex = 7
        Me.SSTab1_TabPage7.Text = "Indicador Funcional"
        '
        'grdIndicadorFuncional
        '
        Me.grdIndicadorFuncional.AutoRedraw = True
        Me.grdIndicadorFuncional.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdIndicadorFuncional.KeyPreview = True
        SuGridColumn14.Editable = True
        SuGridColumn14.Mask = "&&&&&"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Editable = True
        SuGridColumn15.Mask = "&&&&&"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn15.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLSTypedList
        SuGridColumn15.ZeroIsValid = False
        SuGridLayout8.Columns.Add(SuGridColumn14)
        SuGridLayout8.Columns.Add(SuGridColumn15)
        Me.grdIndicadorFuncional.Layouts.Add(SuGridLayout8)
        Me.grdIndicadorFuncional.Location = New System.Drawing.Point(8, 12)
        Me.grdIndicadorFuncional.Name = "grdIndicadorFuncional"
        Me.grdIndicadorFuncional.Size = New System.Drawing.Size(946, 160)
        Me.grdIndicadorFuncional.TabIndex = 12
        Me.grdIndicadorFuncional.UserLayout = False
        '
        'panExporta
        '
        Me.panExporta.Appearance = VBLibrary.VB6AppearanceConstants.flat
        Me.panExporta.BackColor = System.Drawing.SystemColors.Control
        Me.panExporta.BorderStyle = VBLibrary.VB6BorderStyleConstants.fixedSingle
        Me.panExporta.Controls.Add(Me.fraImprime)
        Me.panExporta.Controls.Add(Me.cmdOkexporta)
        Me.panExporta.Controls.Add(Me.cmdCancelexporta)
        Me.panExporta.Controls.Add(Me.fraExporta)
        Me.panExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panExporta.ForeColor = System.Drawing.SystemColors.Control
        Me.panExporta.Location = New System.Drawing.Point(147, 45)
        Me.panExporta.Name = "panExporta"
        Me.panExporta.Size = New System.Drawing.Size(373, 228)
        Me.panExporta.TabIndex = 38
        Me.panExporta.Visible = False
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.chkTempoServico)
        Me.fraImprime.Controls.Add(Me.chkIndicadorFuncional)
        Me.fraImprime.Controls.Add(Me.chkGuiaCargaHor)
        Me.fraImprime.Controls.Add(Me.chkGuiaTodos)
        Me.fraImprime.Controls.Add(Me.chkGuiaDependente)
        Me.fraImprime.Controls.Add(Me.chkGuiaTempoAnterior)
        Me.fraImprime.Controls.Add(Me.chkGuiaSindicato)
        Me.fraImprime.Controls.Add(Me.chkGuiaEventos)
        Me.fraImprime.Controls.Add(Me.chkGuiaBancario)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(9, 18)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(357, 168)
        Me.fraImprime.TabIndex = 13
        Me.fraImprime.TabStop = False
        Me.fraImprime.Text = "Selecione a Guia: "
        '
        'chkTempoServico
        '
        Me.chkTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.chkTempoServico.Enabled = False
        Me.chkTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTempoServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTempoServico.Location = New System.Drawing.Point(217, 98)
        Me.chkTempoServico.Name = "chkTempoServico"
        Me.chkTempoServico.Size = New System.Drawing.Size(129, 18)
        Me.chkTempoServico.TabIndex = 49
        Me.chkTempoServico.Text = "Tem&po de Serviço"
        Me.chkTempoServico.UseVisualStyleBackColor = False
        '
        'chkIndicadorFuncional
        '
        Me.chkIndicadorFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndicadorFuncional.Enabled = False
        Me.chkIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndicadorFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndicadorFuncional.Location = New System.Drawing.Point(217, 74)
        Me.chkIndicadorFuncional.Name = "chkIndicadorFuncional"
        Me.chkIndicadorFuncional.Size = New System.Drawing.Size(129, 18)
        Me.chkIndicadorFuncional.TabIndex = 16
        Me.chkIndicadorFuncional.Text = "Indicador Funcional"
        Me.chkIndicadorFuncional.UseVisualStyleBackColor = False
        '
        'chkGuiaCargaHor
        '
        Me.chkGuiaCargaHor.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaCargaHor.Enabled = False
        Me.chkGuiaCargaHor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaCargaHor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaCargaHor.Location = New System.Drawing.Point(22, 78)
        Me.chkGuiaCargaHor.Name = "chkGuiaCargaHor"
        Me.chkGuiaCargaHor.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaCargaHor.TabIndex = 47
        Me.chkGuiaCargaHor.Text = "Carga Horária"
        Me.chkGuiaCargaHor.UseVisualStyleBackColor = False
        '
        'chkGuiaTodos
        '
        Me.chkGuiaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaTodos.Checked = True
        Me.chkGuiaTodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGuiaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaTodos.Location = New System.Drawing.Point(22, 25)
        Me.chkGuiaTodos.Name = "chkGuiaTodos"
        Me.chkGuiaTodos.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaTodos.TabIndex = 13
        Me.chkGuiaTodos.Text = "Todas"
        Me.chkGuiaTodos.UseVisualStyleBackColor = False
        '
        'chkGuiaDependente
        '
        Me.chkGuiaDependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaDependente.Enabled = False
        Me.chkGuiaDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaDependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaDependente.Location = New System.Drawing.Point(22, 99)
        Me.chkGuiaDependente.Name = "chkGuiaDependente"
        Me.chkGuiaDependente.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaDependente.TabIndex = 14
        Me.chkGuiaDependente.Text = "Dependentes"
        Me.chkGuiaDependente.UseVisualStyleBackColor = False
        '
        'chkGuiaTempoAnterior
        '
        Me.chkGuiaTempoAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaTempoAnterior.Enabled = False
        Me.chkGuiaTempoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaTempoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaTempoAnterior.Location = New System.Drawing.Point(217, 50)
        Me.chkGuiaTempoAnterior.Name = "chkGuiaTempoAnterior"
        Me.chkGuiaTempoAnterior.Size = New System.Drawing.Size(129, 18)
        Me.chkGuiaTempoAnterior.TabIndex = 15
        Me.chkGuiaTempoAnterior.Text = "Tempo Anterior"
        Me.chkGuiaTempoAnterior.UseVisualStyleBackColor = False
        '
        'chkGuiaSindicato
        '
        Me.chkGuiaSindicato.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaSindicato.Enabled = False
        Me.chkGuiaSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaSindicato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaSindicato.Location = New System.Drawing.Point(22, 143)
        Me.chkGuiaSindicato.Name = "chkGuiaSindicato"
        Me.chkGuiaSindicato.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaSindicato.TabIndex = 17
        Me.chkGuiaSindicato.Text = "Sindicato"
        Me.chkGuiaSindicato.UseVisualStyleBackColor = False
        '
        'chkGuiaEventos
        '
        Me.chkGuiaEventos.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaEventos.Enabled = False
        Me.chkGuiaEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaEventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaEventos.Location = New System.Drawing.Point(22, 122)
        Me.chkGuiaEventos.Name = "chkGuiaEventos"
        Me.chkGuiaEventos.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaEventos.TabIndex = 26
        Me.chkGuiaEventos.Text = "Eventos"
        Me.chkGuiaEventos.UseVisualStyleBackColor = False
        '
        'chkGuiaBancario
        '
        Me.chkGuiaBancario.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaBancario.Enabled = False
        Me.chkGuiaBancario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaBancario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaBancario.Location = New System.Drawing.Point(22, 55)
        Me.chkGuiaBancario.Name = "chkGuiaBancario"
        Me.chkGuiaBancario.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaBancario.TabIndex = 33
        Me.chkGuiaBancario.Text = "Bancário"
        Me.chkGuiaBancario.UseVisualStyleBackColor = False
        '
        'cmdOkexporta
        '
        Me.cmdOkexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkexporta.Location = New System.Drawing.Point(204, 196)
        Me.cmdOkexporta.Name = "cmdOkexporta"
        Me.cmdOkexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdOkexporta.TabIndex = 40
        Me.cmdOkexporta.Text = "O&K"
        Me.cmdOkexporta.UseVisualStyleBackColor = False
        '
        'cmdCancelexporta
        '
        Me.cmdCancelexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelexporta.Location = New System.Drawing.Point(288, 196)
        Me.cmdCancelexporta.Name = "cmdCancelexporta"
        Me.cmdCancelexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelexporta.TabIndex = 39
        Me.cmdCancelexporta.Text = "&Cancel"
        Me.cmdCancelexporta.UseVisualStyleBackColor = False
        '
        'fraExporta
        '
        Me.fraExporta.BackColor = System.Drawing.SystemColors.Control
        Me.fraExporta.Controls.Add(Me.optGeralexp)
        Me.fraExporta.Controls.Add(Me.optEspecificoexp)
        Me.fraExporta.Controls.Add(Me.chkAcentuacao)
        Me.fraExporta.Controls.Add(Me.txtNmArquivo)
        Me.fraExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExporta.Location = New System.Drawing.Point(67, 53)
        Me.fraExporta.Name = "fraExporta"
        Me.fraExporta.Size = New System.Drawing.Size(249, 101)
        Me.fraExporta.TabIndex = 41
        Me.fraExporta.TabStop = False
        Me.fraExporta.Text = "Arquivo"
        '
        'optGeralexp
        '
        Me.optGeralexp.BackColor = System.Drawing.SystemColors.Control
        Me.optGeralexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeralexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeralexp.HelpContextID = 10720
        Me.optGeralexp.Location = New System.Drawing.Point(7, 75)
        Me.optGeralexp.Name = "optGeralexp"
        Me.optGeralexp.Size = New System.Drawing.Size(109, 23)
        Me.optGeralexp.TabIndex = 45
        Me.optGeralexp.TabStop = True
        Me.optGeralexp.Text = "Geral"
        Me.optGeralexp.UseVisualStyleBackColor = False
        '
        'optEspecificoexp
        '
        Me.optEspecificoexp.BackColor = System.Drawing.SystemColors.Control
        Me.optEspecificoexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEspecificoexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEspecificoexp.HelpContextID = 10720
        Me.optEspecificoexp.Location = New System.Drawing.Point(6, 56)
        Me.optEspecificoexp.Name = "optEspecificoexp"
        Me.optEspecificoexp.Size = New System.Drawing.Size(105, 19)
        Me.optEspecificoexp.TabIndex = 44
        Me.optEspecificoexp.TabStop = True
        Me.optEspecificoexp.Text = "Específico"
        Me.optEspecificoexp.UseVisualStyleBackColor = False
        '
        'chkAcentuacao
        '
        Me.chkAcentuacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcentuacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAcentuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcentuacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcentuacao.Location = New System.Drawing.Point(4, 16)
        Me.chkAcentuacao.Name = "chkAcentuacao"
        Me.chkAcentuacao.Size = New System.Drawing.Size(91, 18)
        Me.chkAcentuacao.TabIndex = 43
        Me.chkAcentuacao.Text = "Acentuação:"
        Me.chkAcentuacao.UseVisualStyleBackColor = False
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpContextID = 40010
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(4, 36)
        Me.txtNmArquivo.MaxLength = 30
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(243, 20)
        Me.txtNmArquivo.TabIndex = 42
        Me.txtNmArquivo.Text = "HistEmp.txt"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "Y"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Layout"
        SuButtonBarButton3.AccessKey = "R"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Exporta"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(978, 39)
        Me.sbbButtonBar.TabIndex = 48
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(66, 63)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(232, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suSpinner
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(74, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtNrFichaRegistro
        '
        Me.txtNrFichaRegistro.Caption = "Número da Ficha:"
        Me.txtNrFichaRegistro.ConsiderNullAsZero = False
        Me.txtNrFichaRegistro.Enabled = False
        Me.txtNrFichaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFichaRegistro.HelpContextID = 40020
        Me.txtNrFichaRegistro.KeyPreview = True
        Me.txtNrFichaRegistro.Location = New System.Drawing.Point(30, 86)
        Me.txtNrFichaRegistro.MaxLength = 8
        Me.txtNrFichaRegistro.Name = "txtNrFichaRegistro"
        Me.txtNrFichaRegistro.Size = New System.Drawing.Size(156, 20)
        Me.txtNrFichaRegistro.TabIndex = 3
        Me.txtNrFichaRegistro.TabStop = False
        '
        'Label4_000
        '
        Me.Label4_000.AutoSize = True
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(0, 14)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(100, 13)
        Me.Label4_000.TabIndex = 32
        Me.Label4_000.Text = "Matrícula/Contrato:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_000
        '
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(0, 14)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(100, 13)
        Me.Label2_000.TabIndex = 31
        Me.Label2_000.Text = "Matrícula/Contrato:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmFilial
        '
        Me.lblnmFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmFilial.Location = New System.Drawing.Point(434, 86)
        Me.lblnmFilial.Name = "lblnmFilial"
        Me.lblnmFilial.Size = New System.Drawing.Size(265, 17)
        Me.lblnmFilial.TabIndex = 23
        Me.lblnmFilial.Text = " "
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Control
        Me.label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(402, 86)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(31, 19)
        Me.label1.TabIndex = 22
        Me.label1.Text = "Filial:"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 19
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 18
        '
        'frmHistoricoRegistro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(978, 340)
        Me.Controls.Add(Me.panExporta)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtNrFichaRegistro)
        Me.Controls.Add(Me.Label4_000)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblnmFilial)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 576000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(52, 300)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoRegistro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico Cadastral"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.grdHistoricoBancario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.grdHistoricoCargaHoraria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.grdHistoricoDependentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage3.ResumeLayout(False)
        CType(Me.grdEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage4.ResumeLayout(False)
        CType(Me.grdHistoricoSindicato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage5.ResumeLayout(False)
        CType(Me.grdHistoricoServicoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage6.ResumeLayout(False)
        CType(Me.trgTempoServico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage7.ResumeLayout(False)
        CType(Me.grdIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panExporta.ResumeLayout(False)
        Me.fraImprime.ResumeLayout(False)
        Me.fraExporta.ResumeLayout(False)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoBancario As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoCargaHoraria As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoDependentes As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents grdEvento As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoSindicato As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoServicoAnterior As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents trgTempoServico As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents grdIndicadorFuncional As SUControls.SUGrid
    Public WithEvents panExporta As SUControls.SUPictureBox
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents chkTempoServico As SUControls.SUCheckBox
    Public WithEvents chkIndicadorFuncional As SUControls.SUCheckBox
    Public WithEvents chkGuiaCargaHor As SUControls.SUCheckBox
    Public WithEvents chkGuiaTodos As SUControls.SUCheckBox
    Public WithEvents chkGuiaDependente As SUControls.SUCheckBox
    Public WithEvents chkGuiaTempoAnterior As SUControls.SUCheckBox
    Public WithEvents chkGuiaSindicato As SUControls.SUCheckBox
    Public WithEvents chkGuiaEventos As SUControls.SUCheckBox
    Public WithEvents chkGuiaBancario As SUControls.SUCheckBox
    Public WithEvents cmdOkexporta As SUControls.SUCommandButton
    Public WithEvents cmdCancelexporta As SUControls.SUCommandButton
    Public WithEvents fraExporta As SUControls.SUFrame
    Public WithEvents optGeralexp As SUControls.SUOptionButton
    Public WithEvents optEspecificoexp As SUControls.SUOptionButton
    Public WithEvents chkAcentuacao As SUControls.SUCheckBox
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtNrFichaRegistro As SUControls.SUMask
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lblnmFilial As SUControls.SULabel
    Public WithEvents label1 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
