<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnvioFENRETEC
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.mskNrInscricao = New SUControls.SUMask
        Me.mskDtRegistro = New SUControls.SUMask
        Me.mskTpRegistro = New SUControls.SUMask
        Me.mskTpIncricao = New SUControls.SUMask
        Me.SuLine1 = New SUControls.SULine
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.tabEnvios = New System.Windows.Forms.TabPage
        Me.GroupVerbas = New System.Windows.Forms.GroupBox
        Me.cmdPlanilhaFolha = New SUControls.SUCommandButton
        Me.lblLocalizarResultado = New SUControls.SULabel
        Me.edtLocalizar = New SUControls.SUMask
        Me.CheckTodos = New SUControls.SUCheckBox
        Me.gridEventos = New SUControls.SUGrid
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblEventosSelecionados = New SUControls.SULabel
        Me.lblQuantidadeEventos = New SUControls.SULabel
        Me.lblProcessadosComSucesso = New SUControls.SULabel
        Me.lblEventosProntosParaEnvio = New SUControls.SULabel
        Me.lvlEventosComErro = New SUControls.SULabel
        Me.lblEventosComCriticas = New SUControls.SULabel
        Me.lblEventosPendentes = New SUControls.SULabel
        Me.suTabEventos = New SUControls.SUSSTab
        Me.tabHistoricoEnvios = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.gridEventosLote = New SUControls.SUGrid
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.gridProcessados = New SUControls.SUGrid
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.gridAguardandoProcessamento = New SUControls.SUGrid
        Me.tabConsultarEventosTce = New System.Windows.Forms.TabPage
        Me.cboUGConsulta = New SUControls.SUComboBox
        Me.SuLabel3 = New SUControls.SULabel
        Me.mskConsultaTce = New SUControls.SUMask
        Me.btnConsultarTce = New SUControls.SUCommandButton
        Me.mskHoraFimConsulta = New SUControls.SUMask
        Me.mskDtFimConsulta = New SUControls.SUMask
        Me.mskHoraInicioConsulta = New SUControls.SUMask
        Me.mskDtInicioConsulta = New SUControls.SUMask
        Me.cboEvento = New SUControls.SUComboBox
        Me.Label1 = New SUControls.SULabel
        Me.CboSituacao = New SUControls.SUComboBox
        Me.SuLabel1 = New SUControls.SULabel
        Me.cmdBusca = New SUControls.SUCommandButton
        Me.mskDtDe = New SUControls.SUMask
        Me.cboUG = New SUControls.SUComboBox
        Me.SuLabel2 = New SUControls.SULabel
        Me.lblAlertaEnvioCargos = New SUControls.SULabel
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEnvios.SuspendLayout()
        Me.GroupVerbas.SuspendLayout()
        CType(Me.edtLocalizar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridEventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.suTabEventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.suTabEventos.SuspendLayout()
        Me.tabHistoricoEnvios.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gridEventosLote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gridProcessados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gridAguardandoProcessamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabConsultarEventosTce.SuspendLayout()
        CType(Me.mskConsultaTce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHoraFimConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHoraInicioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Caption = "Numero de Incrição:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.sdtString
        Me.mskNrInscricao.Enabled = False
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(50, 109)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Size = New System.Drawing.Size(231, 20)
        Me.mskNrInscricao.TabIndex = 21
        '
        'mskDtRegistro
        '
        Me.mskDtRegistro.Caption = "Data de Registro:"
        Me.mskDtRegistro.ConsiderNullAsZero = False
        Me.mskDtRegistro.DataType = SUControls.SUMaskDataType.sdtData
        Me.mskDtRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRegistro.HelpButton = True
        Me.mskDtRegistro.KeyPreview = True
        Me.mskDtRegistro.Location = New System.Drawing.Point(62, 40)
        Me.mskDtRegistro.Mask = "DD/MM/YYYY"
        Me.mskDtRegistro.Name = "mskDtRegistro"
        Me.mskDtRegistro.Size = New System.Drawing.Size(191, 20)
        Me.mskDtRegistro.TabIndex = 18
        Me.mskDtRegistro.Version = SUControls.SUMaskButton.byBdwDate
        '
        'mskTpRegistro
        '
        Me.mskTpRegistro.Caption = "Emissor da CAT:"
        Me.mskTpRegistro.ConsiderNullAsZero = False
        Me.mskTpRegistro.DataType = SUControls.SUMaskDataType.sdtString
        Me.mskTpRegistro.DescriptionLength = 25
        Me.mskTpRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpRegistro.HelpButton = True
        Me.mskTpRegistro.KeyPreview = True
        Me.mskTpRegistro.Location = New System.Drawing.Point(66, 63)
        Me.mskTpRegistro.Mask = "###"
        Me.mskTpRegistro.Name = "mskTpRegistro"
        Me.mskTpRegistro.Size = New System.Drawing.Size(417, 20)
        Me.mskTpRegistro.TabIndex = 19
        Me.mskTpRegistro.Tag = "tpRegistrador"
        '
        'mskTpIncricao
        '
        Me.mskTpIncricao.Caption = "Tipo de Inscrição:"
        Me.mskTpIncricao.ConsiderNullAsZero = False
        Me.mskTpIncricao.DataType = SUControls.SUMaskDataType.sdtString
        Me.mskTpIncricao.DescriptionLength = 30
        Me.mskTpIncricao.Enabled = False
        Me.mskTpIncricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpIncricao.HelpButton = True
        Me.mskTpIncricao.KeyPreview = True
        Me.mskTpIncricao.Location = New System.Drawing.Point(58, 86)
        Me.mskTpIncricao.Mask = "####"
        Me.mskTpIncricao.Name = "mskTpIncricao"
        Me.mskTpIncricao.Size = New System.Drawing.Size(487, 20)
        Me.mskTpIncricao.TabIndex = 20
        '
        'SuLine1
        '
        Me.SuLine1.Container = Nothing
        Me.SuLine1.Name = ""
        Me.SuLine1.Name6 = ""
        Me.SuLine1.ParentForm = Nothing
        Me.SuLine1.X1 = CType(0, Single)
        Me.SuLine1.X2 = CType(0, Single)
        Me.SuLine1.Y1 = CType(0, Single)
        Me.SuLine1.Y2 = CType(0, Single)
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.Picture = My.Resources.Resources.enviar
        SUButtonBarButton1.Tag = "Enviar"
        SUButtonBarButton1.Text = "Enviar"
        SUButtonBarButton2.Picture = My.Resources.Resources.criticar
        SUButtonBarButton2.Tag = "Criticar"
        SUButtonBarButton2.Text = "Criticar"
        SUButtonBarButton3.Picture = My.Resources.Resources.refresh
        SUButtonBarButton3.Tag = "Atualizar"
        SUButtonBarButton3.Text = "Atualizar"
        SUButtonBarButton4.Picture = My.Resources.Resources.cancelar
        SUButtonBarButton4.Text = "Cancelar"
        SUButtonBarButton4.Visible = False
        SUButtonBarButton5.SeparatorAfter = True
        SUButtonBarButton5.Tag = "Limpar"
        SUButtonBarButton5.Text = "Limpa"
        SUButtonBarButton6.Picture = My.Resources.Resources._6_processado
        SUButtonBarButton6.Text = "Marcar como processado com sucesso"
        SUButtonBarButton7.Picture = My.Resources.Resources._5_erro
        SUButtonBarButton7.Text = "Marcar como processado com erro"
        SUButtonBarButton8.Picture = My.Resources.Resources._1_pronto
        SUButtonBarButton8.Text = "Marcar como pronto para envio"
        SUButtonBarButton9.Picture = My.Resources.Resources.delete
        SUButtonBarButton9.Text = "Excluir"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1170, 34)
        Me.sbbButtonBar.TabIndex = 6
        '
        'tabEnvios
        '
        Me.tabEnvios.BackColor = System.Drawing.SystemColors.Control
        Me.tabEnvios.Controls.Add(Me.GroupVerbas)
        Me.tabEnvios.Controls.Add(Me.GroupBox1)
        Me.tabEnvios.Location = New System.Drawing.Point(4, 22)
        Me.tabEnvios.Name = "tabEnvios"
        Me.tabEnvios.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEnvios.Size = New System.Drawing.Size(1158, 365)
        Me.tabEnvios.TabIndex = 0
        Me.tabEnvios.Text = "Envios"
        '
        'GroupVerbas
        '
        Me.GroupVerbas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupVerbas.Controls.Add(Me.cmdPlanilhaFolha)
        Me.GroupVerbas.Controls.Add(Me.lblLocalizarResultado)
        Me.GroupVerbas.Controls.Add(Me.edtLocalizar)
        Me.GroupVerbas.Controls.Add(Me.CheckTodos)
        Me.GroupVerbas.Controls.Add(Me.gridEventos)
        Me.GroupVerbas.Location = New System.Drawing.Point(6, 6)
        Me.GroupVerbas.Name = "GroupVerbas"
        Me.GroupVerbas.Size = New System.Drawing.Size(1146, 284)
        Me.GroupVerbas.TabIndex = 5
        Me.GroupVerbas.TabStop = False
        Me.GroupVerbas.Text = "Eventos"
        '
        'cmdPlanilhaFolha
        '
        Me.cmdPlanilhaFolha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPlanilhaFolha.Location = New System.Drawing.Point(612, 13)
        Me.cmdPlanilhaFolha.Name = "cmdPlanilhaFolha"
        Me.cmdPlanilhaFolha.Size = New System.Drawing.Size(61, 23)
        Me.cmdPlanilhaFolha.TabIndex = 12
        Me.cmdPlanilhaFolha.Text = "Planilha"
        Me.cmdPlanilhaFolha.UseVisualStyleBackColor = False
        '
        'lblLocalizarResultado
        '
        Me.lblLocalizarResultado.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocalizarResultado.BackStyle = CType(0, Short)
        Me.lblLocalizarResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalizarResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocalizarResultado.Location = New System.Drawing.Point(542, 18)
        Me.lblLocalizarResultado.Name = "lblLocalizarResultado"
        Me.lblLocalizarResultado.Size = New System.Drawing.Size(63, 13)
        Me.lblLocalizarResultado.TabIndex = 11
        Me.lblLocalizarResultado.Text = "0 / 0"
        Me.lblLocalizarResultado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'edtLocalizar
        '
        Me.edtLocalizar.Caption = "Localizar pela descrição (Ctrl+F):"
        Me.edtLocalizar.ConsiderNullAsZero = False
        Me.edtLocalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.edtLocalizar.HelpButton = True
        Me.edtLocalizar.KeyPreview = True
        Me.edtLocalizar.Location = New System.Drawing.Point(4, 14)
        Me.edtLocalizar.MaxLength = 32767
        Me.edtLocalizar.Name = "edtLocalizar"
        Me.edtLocalizar.Size = New System.Drawing.Size(534, 20)
        Me.edtLocalizar.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.edtLocalizar, "F3 - Localizar próximo")
        '
        'CheckTodos
        '
        Me.CheckTodos.AutoSize = True
        Me.CheckTodos.Location = New System.Drawing.Point(21, 40)
        Me.CheckTodos.Name = "CheckTodos"
        Me.CheckTodos.Size = New System.Drawing.Size(15, 14)
        Me.CheckTodos.TabIndex = 1
        Me.CheckTodos.UseVisualStyleBackColor = True
        '
        'gridEventos
        '
        Me.gridEventos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridEventos.AutoRedraw = True
        Me.gridEventos.ExitMode = SUControls.SUGridSelectionExitMode.sgemNone
        Me.gridEventos.ExtendLastColumn = False
        Me.gridEventos.FillStyle = SUControls.SUGridFillStyle.sgfNone
        Me.gridEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridEventos.KeyPreview = True
        SUGridColumn1.FetchAttributes = True
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.sgfsBoldUnderline
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn1.Width = 5
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.FetchAttributes = True
        SUGridColumn2.Header = "Status"
        SUGridColumn2.Length = 10
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridVListItem1.Data = "n"
        SUGridVListItem1.Text = " Não"
        SUGridVListItem2.Data = "s"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn2.Width = 6
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn3.FetchAttributes = True
        SUGridColumn3.Header = "Situação"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn3.Length = 38
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn3.Width = 32
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn4.FetchAttributes = True
        SUGridColumn4.Header = "Evento"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn4.Length = 52
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn4.Width = 62
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.FetchAttributes = True
        SUGridColumn5.Header = "UG"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.sgdtLong
        SUGridColumn6.FetchAttributes = True
        SUGridColumn6.Header = "Operação"
        SUGridColumn6.Length = 12
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn6.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn6.Width = 12
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn7.FetchAttributes = True
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn7.Length = 50
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn7.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn7.Width = 45
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.FetchAttributes = True
        SUGridColumn8.Header = "Data do Evento"
        SUGridColumn8.Length = 20
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn8.Width = 20
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.sgdtLong
        SUGridColumn9.FetchAttributes = True
        SUGridColumn9.Header = "Data de Limite"
        SUGridColumn9.Length = 18
        SUGridColumn9.Mask = "DD/MM/YYYY"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.FetchAttributes = True
        SUGridColumn10.Header = "Arquivo"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn10.Width = 8
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.FetchAttributes = True
        SUGridColumn11.Header = "Retorno"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn11.Width = 8
        SUGridColumn11.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        Me.gridEventos.Layouts.Add(SUGridLayout1)
        Me.gridEventos.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertAlways
        Me.gridEventos.Location = New System.Drawing.Point(10, 38)
        Me.gridEventos.Name = "gridEventos"
        Me.gridEventos.RemoveEmptyRowOnExit = True
        Me.gridEventos.Size = New System.Drawing.Size(1129, 232)
        Me.gridEventos.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblEventosSelecionados)
        Me.GroupBox1.Controls.Add(Me.lblQuantidadeEventos)
        Me.GroupBox1.Controls.Add(Me.lblProcessadosComSucesso)
        Me.GroupBox1.Controls.Add(Me.lblEventosProntosParaEnvio)
        Me.GroupBox1.Controls.Add(Me.lvlEventosComErro)
        Me.GroupBox1.Controls.Add(Me.lblEventosComCriticas)
        Me.GroupBox1.Controls.Add(Me.lblEventosPendentes)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 296)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1146, 63)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Totalizadores"
        '
        'lblEventosSelecionados
        '
        Me.lblEventosSelecionados.AutoSize = True
        Me.lblEventosSelecionados.BackColor = System.Drawing.SystemColors.Control
        Me.lblEventosSelecionados.BackStyle = CType(0, Short)
        Me.lblEventosSelecionados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventosSelecionados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventosSelecionados.Location = New System.Drawing.Point(72, 44)
        Me.lblEventosSelecionados.Name = "lblEventosSelecionados"
        Me.lblEventosSelecionados.Size = New System.Drawing.Size(77, 13)
        Me.lblEventosSelecionados.TabIndex = 15
        Me.lblEventosSelecionados.Text = "Selecionados: "
        Me.lblEventosSelecionados.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQuantidadeEventos
        '
        Me.lblQuantidadeEventos.AutoSize = True
        Me.lblQuantidadeEventos.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuantidadeEventos.BackStyle = CType(0, Short)
        Me.lblQuantidadeEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuantidadeEventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuantidadeEventos.Location = New System.Drawing.Point(24, 20)
        Me.lblQuantidadeEventos.Name = "lblQuantidadeEventos"
        Me.lblQuantidadeEventos.Size = New System.Drawing.Size(125, 13)
        Me.lblQuantidadeEventos.TabIndex = 9
        Me.lblQuantidadeEventos.Text = "Quantidade de Eventos: "
        Me.lblQuantidadeEventos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProcessadosComSucesso
        '
        Me.lblProcessadosComSucesso.AutoSize = True
        Me.lblProcessadosComSucesso.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcessadosComSucesso.BackStyle = CType(0, Short)
        Me.lblProcessadosComSucesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessadosComSucesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcessadosComSucesso.Location = New System.Drawing.Point(510, 44)
        Me.lblProcessadosComSucesso.Name = "lblProcessadosComSucesso"
        Me.lblProcessadosComSucesso.Size = New System.Drawing.Size(183, 13)
        Me.lblProcessadosComSucesso.TabIndex = 14
        Me.lblProcessadosComSucesso.Text = "Eventos Processados com Sucesso: "
        Me.lblProcessadosComSucesso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEventosProntosParaEnvio
        '
        Me.lblEventosProntosParaEnvio.AutoSize = True
        Me.lblEventosProntosParaEnvio.BackColor = System.Drawing.SystemColors.Control
        Me.lblEventosProntosParaEnvio.BackStyle = CType(0, Short)
        Me.lblEventosProntosParaEnvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventosProntosParaEnvio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventosProntosParaEnvio.Location = New System.Drawing.Point(814, 20)
        Me.lblEventosProntosParaEnvio.Name = "lblEventosProntosParaEnvio"
        Me.lblEventosProntosParaEnvio.Size = New System.Drawing.Size(145, 13)
        Me.lblEventosProntosParaEnvio.TabIndex = 12
        Me.lblEventosProntosParaEnvio.Text = "Eventos Prontos para Envio: "
        Me.lblEventosProntosParaEnvio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvlEventosComErro
        '
        Me.lvlEventosComErro.AutoSize = True
        Me.lvlEventosComErro.BackColor = System.Drawing.SystemColors.Control
        Me.lvlEventosComErro.BackStyle = CType(0, Short)
        Me.lvlEventosComErro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvlEventosComErro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lvlEventosComErro.Location = New System.Drawing.Point(272, 44)
        Me.lvlEventosComErro.Name = "lvlEventosComErro"
        Me.lvlEventosComErro.Size = New System.Drawing.Size(161, 13)
        Me.lvlEventosComErro.TabIndex = 13
        Me.lvlEventosComErro.Text = "Eventos Processados com Erro: "
        Me.lvlEventosComErro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEventosComCriticas
        '
        Me.lblEventosComCriticas.AutoSize = True
        Me.lblEventosComCriticas.BackColor = System.Drawing.SystemColors.Control
        Me.lblEventosComCriticas.BackStyle = CType(0, Short)
        Me.lblEventosComCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventosComCriticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventosComCriticas.Location = New System.Drawing.Point(579, 20)
        Me.lblEventosComCriticas.Name = "lblEventosComCriticas"
        Me.lblEventosComCriticas.Size = New System.Drawing.Size(114, 13)
        Me.lblEventosComCriticas.TabIndex = 11
        Me.lblEventosComCriticas.Text = "Eventos com Críticas: "
        Me.lblEventosComCriticas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEventosPendentes
        '
        Me.lblEventosPendentes.AutoSize = True
        Me.lblEventosPendentes.BackColor = System.Drawing.SystemColors.Control
        Me.lblEventosPendentes.BackStyle = CType(0, Short)
        Me.lblEventosPendentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventosPendentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventosPendentes.Location = New System.Drawing.Point(327, 20)
        Me.lblEventosPendentes.Name = "lblEventosPendentes"
        Me.lblEventosPendentes.Size = New System.Drawing.Size(106, 13)
        Me.lblEventosPendentes.TabIndex = 10
        Me.lblEventosPendentes.Text = "Eventos Pendentes: "
        Me.lblEventosPendentes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'suTabEventos
        '
        Me.suTabEventos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suTabEventos.Controls.Add(Me.tabEnvios)
        Me.suTabEventos.Controls.Add(Me.tabHistoricoEnvios)
        Me.suTabEventos.Controls.Add(Me.tabConsultarEventosTce)
        Me.suTabEventos.Location = New System.Drawing.Point(4, 70)
        Me.suTabEventos.Name = "suTabEventos"
        Me.suTabEventos.SelectedIndex = 0
        Me.suTabEventos.Size = New System.Drawing.Size(1166, 391)
        Me.suTabEventos.Tab = CType(0, Short)
        Me.suTabEventos.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.suTabEventos.TabIndex = 5
        Me.suTabEventos.TabMaxWidth = 0.0!
        '
        'tabHistoricoEnvios
        '
        Me.tabHistoricoEnvios.BackColor = System.Drawing.SystemColors.Control
        Me.tabHistoricoEnvios.Controls.Add(Me.GroupBox4)
        Me.tabHistoricoEnvios.Controls.Add(Me.GroupBox3)
        Me.tabHistoricoEnvios.Controls.Add(Me.GroupBox2)
        Me.tabHistoricoEnvios.Location = New System.Drawing.Point(4, 22)
        Me.tabHistoricoEnvios.Name = "tabHistoricoEnvios"
        Me.tabHistoricoEnvios.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHistoricoEnvios.Size = New System.Drawing.Size(1158, 365)
        Me.tabHistoricoEnvios.TabIndex = 1
        Me.tabHistoricoEnvios.Text = "Histórico de Envios"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.gridEventosLote)
        Me.GroupBox4.Location = New System.Drawing.Point(760, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(392, 355)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Eventos"
        '
        'gridEventosLote
        '
        Me.gridEventosLote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridEventosLote.AutoRedraw = True
        Me.gridEventosLote.FillStyle = SUControls.SUGridFillStyle.sgfNone
        Me.gridEventosLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridEventosLote.KeyPreview = True
        SUGridColumn12.Header = "Data do Evento"
        SUGridColumn12.Length = 20
        SUGridColumn12.Required = True
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn12.Width = 20
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.sgdtLong
        SUGridColumn13.Header = "Operação"
        SUGridColumn13.Length = 10
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn13.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn13.Width = 10
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn14.Length = 50
        SUGridColumn14.Required = True
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn14.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn14.Width = 45
        SUGridColumn14.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn12)
        SUGridLayout2.Columns.Add(SUGridColumn13)
        SUGridLayout2.Columns.Add(SUGridColumn14)
        Me.gridEventosLote.Layouts.Add(SUGridLayout2)
        Me.gridEventosLote.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertAlways
        Me.gridEventosLote.Location = New System.Drawing.Point(10, 19)
        Me.gridEventosLote.Name = "gridEventosLote"
        Me.gridEventosLote.RemoveEmptyRowOnExit = True
        Me.gridEventosLote.Size = New System.Drawing.Size(372, 304)
        Me.gridEventosLote.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.gridProcessados)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(748, 355)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Processados pelo TCE"
        '
        'gridProcessados
        '
        Me.gridProcessados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridProcessados.AutoRedraw = True
        Me.gridProcessados.ExtendLastColumn = False
        Me.gridProcessados.FillStyle = SUControls.SUGridFillStyle.sgfNone
        Me.gridProcessados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridProcessados.KeyPreview = True
        SUGridColumn15.Header = "Status"
        SUGridColumn15.Length = 10
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn15.Width = 6
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Header = "Arquivo"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn16.Width = 8
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Header = "Retorno"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn17.Width = 8
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Header = "Data do Envio"
        SUGridColumn18.Length = 20
        SUGridColumn18.Required = True
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn18.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn18.Width = 20
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Header = "UG"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn19.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn19.Width = 8
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn20.Header = "Evento"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn20.Length = 52
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn20.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn20.Width = 62
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn21.Header = "Situação"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn21.Length = 38
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn21.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn21.Width = 32
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn22.Header = "Usuário"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn22.Length = 50
        SUGridColumn22.Required = True
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn22.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn22.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn22.Width = 45
        SUGridColumn22.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn15)
        SUGridLayout3.Columns.Add(SUGridColumn16)
        SUGridLayout3.Columns.Add(SUGridColumn17)
        SUGridLayout3.Columns.Add(SUGridColumn18)
        SUGridLayout3.Columns.Add(SUGridColumn19)
        SUGridLayout3.Columns.Add(SUGridColumn20)
        SUGridLayout3.Columns.Add(SUGridColumn21)
        SUGridLayout3.Columns.Add(SUGridColumn22)
        Me.gridProcessados.Layouts.Add(SUGridLayout3)
        Me.gridProcessados.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertAlways
        Me.gridProcessados.Location = New System.Drawing.Point(10, 19)
        Me.gridProcessados.Name = "gridProcessados"
        Me.gridProcessados.RemoveEmptyRowOnExit = True
        Me.gridProcessados.Size = New System.Drawing.Size(727, 304)
        Me.gridProcessados.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gridAguardandoProcessamento)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(748, 186)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Aguardando processamento pelo TCE"
        Me.GroupBox2.Visible = False
        '
        'gridAguardandoProcessamento
        '
        Me.gridAguardandoProcessamento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridAguardandoProcessamento.AutoRedraw = True
        Me.gridAguardandoProcessamento.ExtendLastColumn = False
        Me.gridAguardandoProcessamento.FillStyle = SUControls.SUGridFillStyle.sgfNone
        Me.gridAguardandoProcessamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridAguardandoProcessamento.KeyPreview = True
        SUGridColumn23.Header = "Arquivo"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn23.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn23.Width = 8
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Header = "Data do Envio"
        SUGridColumn24.Length = 20
        SUGridColumn24.Required = True
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn24.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn24.Width = 20
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Header = "UG"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn25.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn25.Width = 8
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn26.Header = "Evento"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn26.Length = 52
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn26.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn26.Width = 62
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Alignment = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn27.Header = "Usuário"
        SUGridColumn27.HeaderAlign = SUControls.SUGridAlignment.sgAlignLeft
        SUGridColumn27.Length = 50
        SUGridColumn27.Required = True
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn27.ToolTipType = SUControls.SUGridToolTipType.sgTTFromText
        SUGridColumn27.VListStyle = SUControls.SUGridVListStyle.sgVLSNone
        SUGridColumn27.Width = 45
        SUGridColumn27.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn23)
        SUGridLayout4.Columns.Add(SUGridColumn24)
        SUGridLayout4.Columns.Add(SUGridColumn25)
        SUGridLayout4.Columns.Add(SUGridColumn26)
        SUGridLayout4.Columns.Add(SUGridColumn27)
        Me.gridAguardandoProcessamento.Layouts.Add(SUGridLayout4)
        Me.gridAguardandoProcessamento.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertAlways
        Me.gridAguardandoProcessamento.Location = New System.Drawing.Point(10, 19)
        Me.gridAguardandoProcessamento.Name = "gridAguardandoProcessamento"
        Me.gridAguardandoProcessamento.RemoveEmptyRowOnExit = True
        Me.gridAguardandoProcessamento.Size = New System.Drawing.Size(727, 142)
        Me.gridAguardandoProcessamento.TabIndex = 0
        '
        'tabConsultarEventosTce
        '
        Me.tabConsultarEventosTce.BackColor = System.Drawing.SystemColors.Control
        Me.tabConsultarEventosTce.Controls.Add(Me.cboUGConsulta)
        Me.tabConsultarEventosTce.Controls.Add(Me.SuLabel3)
        Me.tabConsultarEventosTce.Controls.Add(Me.mskConsultaTce)
        Me.tabConsultarEventosTce.Controls.Add(Me.btnConsultarTce)
        Me.tabConsultarEventosTce.Controls.Add(Me.mskHoraFimConsulta)
        Me.tabConsultarEventosTce.Controls.Add(Me.mskDtFimConsulta)
        Me.tabConsultarEventosTce.Controls.Add(Me.mskHoraInicioConsulta)
        Me.tabConsultarEventosTce.Controls.Add(Me.mskDtInicioConsulta)
        Me.tabConsultarEventosTce.Location = New System.Drawing.Point(4, 22)
        Me.tabConsultarEventosTce.Name = "tabConsultarEventosTce"
        Me.tabConsultarEventosTce.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConsultarEventosTce.Size = New System.Drawing.Size(1158, 365)
        Me.tabConsultarEventosTce.TabIndex = 2
        Me.tabConsultarEventosTce.Text = "Consultar eventos no TCE"
        '
        'cboUGConsulta
        '
        Me.cboUGConsulta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUGConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUGConsulta.Location = New System.Drawing.Point(465, 6)
        Me.cboUGConsulta.Name = "cboUGConsulta"
        Me.cboUGConsulta.Size = New System.Drawing.Size(92, 21)
        Me.cboUGConsulta.Style = CType(2, Short)
        Me.cboUGConsulta.TabIndex = 6
        '
        'SuLabel3
        '
        Me.SuLabel3.AutoSize = True
        Me.SuLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel3.BackStyle = CType(0, Short)
        Me.SuLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel3.Location = New System.Drawing.Point(437, 10)
        Me.SuLabel3.Name = "SuLabel3"
        Me.SuLabel3.Size = New System.Drawing.Size(26, 13)
        Me.SuLabel3.TabIndex = 12
        Me.SuLabel3.Text = "UG:"
        '
        'mskConsultaTce
        '
        Me.mskConsultaTce.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskConsultaTce.ConsiderNullAsZero = False
        Me.mskConsultaTce.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConsultaTce.KeyPreview = True
        Me.mskConsultaTce.Location = New System.Drawing.Point(11, 31)
        Me.mskConsultaTce.MaxLength = 32767
        Me.mskConsultaTce.MultiLine = True
        Me.mskConsultaTce.Name = "mskConsultaTce"
        Me.mskConsultaTce.Size = New System.Drawing.Size(1138, 327)
        Me.mskConsultaTce.TabIndex = 8
        Me.mskConsultaTce.Version = SUControls.SUMaskButton.byBdwDate
        '
        'btnConsultarTce
        '
        Me.btnConsultarTce.BackColor = System.Drawing.SystemColors.Control
        Me.btnConsultarTce.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConsultarTce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnConsultarTce.Location = New System.Drawing.Point(576, 6)
        Me.btnConsultarTce.Name = "btnConsultarTce"
        Me.btnConsultarTce.Size = New System.Drawing.Size(98, 22)
        Me.btnConsultarTce.TabIndex = 7
        Me.btnConsultarTce.Text = "Consultar"
        Me.btnConsultarTce.UseVisualStyleBackColor = False
        '
        'mskHoraFimConsulta
        '
        Me.mskHoraFimConsulta.ConsiderNullAsZero = False
        Me.mskHoraFimConsulta.DataType = SUControls.SUMaskDataType.sdtHora
        Me.mskHoraFimConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHoraFimConsulta.KeyPreview = True
        Me.mskHoraFimConsulta.Location = New System.Drawing.Point(378, 6)
        Me.mskHoraFimConsulta.Mask = "HH:MM"
        Me.mskHoraFimConsulta.Name = "mskHoraFimConsulta"
        Me.mskHoraFimConsulta.Size = New System.Drawing.Size(45, 20)
        Me.mskHoraFimConsulta.TabIndex = 5
        Me.mskHoraFimConsulta.Version = SUControls.SUMaskButton.byHr
        '
        'mskDtFimConsulta
        '
        Me.mskDtFimConsulta.Caption = "Término:"
        Me.mskDtFimConsulta.ConsiderNullAsZero = False
        Me.mskDtFimConsulta.DataType = SUControls.SUMaskDataType.sdtData
        Me.mskDtFimConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimConsulta.HelpButton = True
        Me.mskDtFimConsulta.KeyPreview = True
        Me.mskDtFimConsulta.Location = New System.Drawing.Point(216, 6)
        Me.mskDtFimConsulta.Mask = "DD/MM/YYYY"
        Me.mskDtFimConsulta.Name = "mskDtFimConsulta"
        Me.mskDtFimConsulta.Size = New System.Drawing.Size(156, 20)
        Me.mskDtFimConsulta.TabIndex = 4
        Me.mskDtFimConsulta.Version = SUControls.SUMaskButton.byBdwDate
        '
        'mskHoraInicioConsulta
        '
        Me.mskHoraInicioConsulta.ConsiderNullAsZero = False
        Me.mskHoraInicioConsulta.DataType = SUControls.SUMaskDataType.sdtHora
        Me.mskHoraInicioConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHoraInicioConsulta.KeyPreview = True
        Me.mskHoraInicioConsulta.Location = New System.Drawing.Point(156, 6)
        Me.mskHoraInicioConsulta.Mask = "HH:MM"
        Me.mskHoraInicioConsulta.Name = "mskHoraInicioConsulta"
        Me.mskHoraInicioConsulta.Size = New System.Drawing.Size(45, 20)
        Me.mskHoraInicioConsulta.TabIndex = 3
        Me.mskHoraInicioConsulta.Version = SUControls.SUMaskButton.byHr
        '
        'mskDtInicioConsulta
        '
        Me.mskDtInicioConsulta.Caption = "Início:"
        Me.mskDtInicioConsulta.ConsiderNullAsZero = False
        Me.mskDtInicioConsulta.DataType = SUControls.SUMaskDataType.sdtData
        Me.mskDtInicioConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioConsulta.HelpButton = True
        Me.mskDtInicioConsulta.KeyPreview = True
        Me.mskDtInicioConsulta.Location = New System.Drawing.Point(6, 6)
        Me.mskDtInicioConsulta.Mask = "DD/MM/YYYY"
        Me.mskDtInicioConsulta.Name = "mskDtInicioConsulta"
        Me.mskDtInicioConsulta.Size = New System.Drawing.Size(144, 20)
        Me.mskDtInicioConsulta.TabIndex = 2
        Me.mskDtInicioConsulta.Version = SUControls.SUMaskButton.byBdwDate
        '
        'cboEvento
        '
        Me.cboEvento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEvento.Location = New System.Drawing.Point(62, 43)
        Me.cboEvento.Name = "cboEvento"
        Me.cboEvento.Size = New System.Drawing.Size(307, 21)
        Me.cboEvento.Style = CType(2, Short)
        Me.cboEvento.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = CType(0, Short)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Evento:"
        '
        'CboSituacao
        '
        Me.CboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboSituacao.Location = New System.Drawing.Point(783, 43)
        Me.CboSituacao.Name = "CboSituacao"
        Me.CboSituacao.Size = New System.Drawing.Size(236, 21)
        Me.CboSituacao.Style = CType(2, Short)
        Me.CboSituacao.TabIndex = 3
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = CType(0, Short)
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(729, 47)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(52, 13)
        Me.SuLabel1.TabIndex = 8
        Me.SuLabel1.Text = "Situação:"
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(1033, 42)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(58, 22)
        Me.cmdBusca.TabIndex = 4
        Me.cmdBusca.Text = "Buscar"
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data de Referência:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.sdtData
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(380, 44)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Size = New System.Drawing.Size(208, 20)
        Me.mskDtDe.TabIndex = 1
        Me.mskDtDe.Version = SUControls.SUMaskButton.byBdwDate
        '
        'cboUG
        '
        Me.cboUG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUG.Location = New System.Drawing.Point(626, 43)
        Me.cboUG.Name = "cboUG"
        Me.cboUG.Size = New System.Drawing.Size(92, 21)
        Me.cboUG.Style = CType(2, Short)
        Me.cboUG.TabIndex = 2
        '
        'SuLabel2
        '
        Me.SuLabel2.AutoSize = True
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = CType(0, Short)
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(598, 47)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(26, 13)
        Me.SuLabel2.TabIndex = 10
        Me.SuLabel2.Text = "UG:"
        '
        'lblAlertaEnvioCargos
        '
        Me.lblAlertaEnvioCargos.AutoSize = True
        Me.lblAlertaEnvioCargos.BackColor = System.Drawing.SystemColors.Control
        Me.lblAlertaEnvioCargos.BackStyle = CType(0, Short)
        Me.lblAlertaEnvioCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlertaEnvioCargos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAlertaEnvioCargos.Location = New System.Drawing.Point(462, 9)
        Me.lblAlertaEnvioCargos.Name = "lblAlertaEnvioCargos"
        Me.lblAlertaEnvioCargos.Size = New System.Drawing.Size(605, 20)
        Me.lblAlertaEnvioCargos.TabIndex = 11
        Me.lblAlertaEnvioCargos.Text = "Para enviar este evento de Texto Júridico/Cargos, selecione 1 lote por vez."
        Me.lblAlertaEnvioCargos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmEnvioFENRETEC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1170, 467)
        Me.Controls.Add(Me.lblAlertaEnvioCargos)
        Me.Controls.Add(Me.cboUG)
        Me.Controls.Add(Me.SuLabel2)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.cmdBusca)
        Me.Controls.Add(Me.CboSituacao)
        Me.Controls.Add(Me.SuLabel1)
        Me.Controls.Add(Me.cboEvento)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.suTabEventos)
        Me.HelpContextID = 112380
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.FileGP
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 547)
        Me.MDIChild = True
        Me.Name = "frmEnvioFENRETEC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Prestação de Contas TCE/SC - eSfinge"
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEnvios.ResumeLayout(False)
        Me.GroupVerbas.ResumeLayout(False)
        Me.GroupVerbas.PerformLayout()
        CType(Me.edtLocalizar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridEventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.suTabEventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.suTabEventos.ResumeLayout(False)
        Me.tabHistoricoEnvios.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.gridEventosLote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gridProcessados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gridAguardandoProcessamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabConsultarEventosTce.ResumeLayout(False)
        Me.tabConsultarEventosTce.PerformLayout()
        CType(Me.mskConsultaTce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHoraFimConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHoraInicioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "Objetos do Formulário"

#Region "Carregar"
#End Region

#Region "Consultar"
#End Region

#Region "GridTitulos"
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents mskDtRegistro As SUControls.SUMask
    Public WithEvents mskTpRegistro As SUControls.SUMask
    Public WithEvents mskTpIncricao As SUControls.SUMask
    Friend WithEvents SuLine1 As SUControls.SULine
#End Region

#Region "Grid Verbas"
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents tabEnvios As System.Windows.Forms.TabPage
    Friend WithEvents GroupVerbas As System.Windows.Forms.GroupBox
    Public WithEvents gridEventos As SUControls.SUGrid
    Friend WithEvents suTabEventos As SUControls.SUSSTab
    Friend WithEvents tabHistoricoEnvios As System.Windows.Forms.TabPage
    Public WithEvents cboEvento As SUControls.SUComboBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents CboSituacao As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents lblQuantidadeEventos As SUControls.SULabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents lblProcessadosComSucesso As SUControls.SULabel
    Public WithEvents lblEventosProntosParaEnvio As SUControls.SULabel
    Public WithEvents lvlEventosComErro As SUControls.SULabel
    Public WithEvents lblEventosComCriticas As SUControls.SULabel
    Public WithEvents lblEventosPendentes As SUControls.SULabel
    Friend WithEvents CheckTodos As SUControls.SUCheckBox
    Public WithEvents cmdBusca As SUControls.SUCommandButton
    Public WithEvents mskDtDe As SUControls.SUMask
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents gridEventosLote As SUControls.SUGrid
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents gridProcessados As SUControls.SUGrid
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents gridAguardandoProcessamento As SUControls.SUGrid
    Public WithEvents cboUG As SUControls.SUComboBox
    Public WithEvents SuLabel2 As SUControls.SULabel
    Public WithEvents edtLocalizar As SUControls.SUMask
    Public WithEvents lblLocalizarResultado As SUControls.SULabel
    Public WithEvents lblEventosSelecionados As SUControls.SULabel
    Friend WithEvents tabConsultarEventosTce As System.Windows.Forms.TabPage
    Public WithEvents mskHoraFimConsulta As SUControls.SUMask
    Public WithEvents mskDtFimConsulta As SUControls.SUMask
    Public WithEvents mskHoraInicioConsulta As SUControls.SUMask
    Public WithEvents mskDtInicioConsulta As SUControls.SUMask
    Public WithEvents btnConsultarTce As SUControls.SUCommandButton
    Public WithEvents mskConsultaTce As SUControls.SUMask
    Public WithEvents cboUGConsulta As SUControls.SUComboBox
    Public WithEvents SuLabel3 As SUControls.SULabel
    Public WithEvents lblAlertaEnvioCargos As SUControls.SULabel
    Friend WithEvents cmdPlanilhaFolha As SUControls.SUCommandButton
#End Region

#End Region

End Class
