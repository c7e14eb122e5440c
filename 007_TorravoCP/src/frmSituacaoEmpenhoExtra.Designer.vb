<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSituacaoEmpenhoExtra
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

    Public optFiltro As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSituacaoEmpenhoExtra))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtAno = New SUControls.SUMask()
        Me.mskdtMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.lbldsAno = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFiltros = New SUControls.SUFrame()
        Me.optFiltro_002 = New SUControls.SUOptionButton()
        Me.optFiltro_001 = New SUControls.SUOptionButton()
        Me.optFiltro_000 = New SUControls.SUOptionButton()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.fraGridFiltros = New SUControls.SUFrame()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltros.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGridFiltros.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 37)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(595, 49)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskcdUG.Size = New System.Drawing.Size(403, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(620, 36)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 20)
        Me.txtTipoOpcao.TabIndex = 14
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtAno)
        Me.fraPeriodo.Controls.Add(Me.mskdtMes)
        Me.fraPeriodo.Controls.Add(Me.SpndtMes)
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.fraPeriodo.Controls.Add(Me.lbldsAno)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(4, 92)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(595, 73)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período de Emissão"
        '
        'mskdtAno
        '
        Me.mskdtAno.Caption = "Ano do Empenho:"
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.ConsiderNumberAsString = True
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(176, 20)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskdtAno.Size = New System.Drawing.Size(137, 20)
        Me.mskdtAno.TabIndex = 4
        Me.mskdtAno.Visible = False
        '
        'mskdtMes
        '
        Me.mskdtMes.Caption = "Até o Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.ConsiderNumberAsString = True
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(212, 44)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskdtMes.Size = New System.Drawing.Size(85, 20)
        Me.mskdtMes.TabIndex = 3
        Me.mskdtMes.Visible = False
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(296, 44)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 11
        Me.SpndtMes.TabStop = False
        Me.SpndtMes.Visible = False
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(24, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskdtInicial.Size = New System.Drawing.Size(144, 20)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Version = SUControls.SUMaskButton.suButton
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(28, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskdtFinal.Size = New System.Drawing.Size(140, 20)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Version = SUControls.SUMaskButton.suButton
        '
        'lbldsAno
        '
        Me.lbldsAno.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAno.Location = New System.Drawing.Point(317, 22)
        Me.lbldsAno.Name = "lbldsAno"
        Me.lbldsAno.Size = New System.Drawing.Size(41, 13)
        Me.lbldsAno.TabIndex = 12
        Me.lbldsAno.Text = "Todos"
        Me.lbldsAno.Visible = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(318, 48)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
        Me.lblDsMesExtenso.TabIndex = 13
        Me.lblDsMesExtenso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(604, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.optFiltro_002)
        Me.fraFiltros.Controls.Add(Me.optFiltro_001)
        Me.fraFiltros.Controls.Add(Me.optFiltro_000)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(4, 314)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(595, 90)
        Me.fraFiltros.TabIndex = 3
        Me.fraFiltros.TabStop = False
        Me.fraFiltros.Text = "Filtros"
        Me.fraFiltros.Visible = False
        '
        'optFiltro_002
        '
        Me.optFiltro_002.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltro_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltro_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltro_002.Location = New System.Drawing.Point(20, 64)
        Me.optFiltro_002.Name = "optFiltro_002"
        Me.optFiltro_002.Size = New System.Drawing.Size(410, 18)
        Me.optFiltro_002.TabIndex = 21
        Me.optFiltro_002.TabStop = True
        Me.optFiltro_002.Text = "Empenho Extra a Pagar &sem Origem em Retenção de Empenho"
        Me.optFiltro_002.UseVisualStyleBackColor = False
        '
        'optFiltro_001
        '
        Me.optFiltro_001.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltro_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltro_001.Location = New System.Drawing.Point(20, 40)
        Me.optFiltro_001.Name = "optFiltro_001"
        Me.optFiltro_001.Size = New System.Drawing.Size(410, 18)
        Me.optFiltro_001.TabIndex = 20
        Me.optFiltro_001.TabStop = True
        Me.optFiltro_001.Text = "Empenho Extra a Pagar &com Origem em Retenção de Empenho"
        Me.optFiltro_001.UseVisualStyleBackColor = False
        '
        'optFiltro_000
        '
        Me.optFiltro_000.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltro_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltro_000.Location = New System.Drawing.Point(20, 17)
        Me.optFiltro_000.Name = "optFiltro_000"
        Me.optFiltro_000.Size = New System.Drawing.Size(410, 18)
        Me.optFiltro_000.TabIndex = 19
        Me.optFiltro_000.TabStop = True
        Me.optFiltro_000.Text = "&Todos"
        Me.optFiltro_000.UseVisualStyleBackColor = False
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLPicture
        SuGridColumn1.Width = 27
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suGeneral
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.suNumeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn2.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLPicture
        SuGridColumn2.Width = 22
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.suGeneral
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = VBLibrary.VBRUN.VListStyleConstants.vbVLPicture
        SuGridColumn3.Width = 25
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.suDesktop
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.suEndOfGrid
        Me.trgSelecao.Location = New System.Drawing.Point(6, 10)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(585, 121)
        Me.trgSelecao.TabIndex = 19
        Me.trgSelecao.UserLayout = False
        '
        'fraGridFiltros
        '
        Me.fraGridFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraGridFiltros.Controls.Add(Me.trgSelecao)
        Me.fraGridFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGridFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGridFiltros.Location = New System.Drawing.Point(4, 171)
        Me.fraGridFiltros.Name = "fraGridFiltros"
        Me.fraGridFiltros.Size = New System.Drawing.Size(595, 137)
        Me.fraGridFiltros.TabIndex = 2
        Me.fraGridFiltros.TabStop = False
        '
        'frmSituacaoEmpenhoExtra
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(604, 408)
        Me.Controls.Add(Me.fraGridFiltros)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraFiltros)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(405, 181)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSituacaoEmpenhoExtra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação de Empenhos Extras"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltros.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGridFiltros.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtAno As SUControls.SUMask
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents lbldsAno As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents optFiltro_002 As SUControls.SUOptionButton
    Public WithEvents optFiltro_001 As SUControls.SUOptionButton
    Public WithEvents optFiltro_000 As SUControls.SUOptionButton
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents fraGridFiltros As SUControls.SUFrame
End Class
