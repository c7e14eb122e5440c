<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuitacaoConvenio
    Inherits Global.SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuitacaoConvenio))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtnrDocumento = New SUControls.SUMask()
        Me.mskdtDocumento = New SUControls.SUMask()
        Me.txtVlMovimento = New SUControls.SUMask()
        Me.mskcdHistoricoPadrao = New SUControls.SUMask()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.txtdsComplHistorico = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdConvenio = New SUControls.SUMask()
        Me.mskDtAnoConvenio = New SUControls.SUMask()
        Me.spnAnoConvenio = New VBLibrary.VB6UpDown()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskcdCredor = New SUControls.SUMask()
        CType(Me.txtnrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdHistoricoPadrao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAnoConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtnrDocumento
        '
        Me.txtnrDocumento.Caption = "Nº Documento:"
        Me.txtnrDocumento.ConsiderNullAsZero = False
        Me.txtnrDocumento.ConsiderNumberAsString = True
        Me.txtnrDocumento.DataType = SUControls.SUMaskDataType.SUInteger
        Me.txtnrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrDocumento.Location = New System.Drawing.Point(248, 88)
        Me.txtnrDocumento.Mask = "#########"
        Me.txtnrDocumento.Name = "txtnrDocumento"
        Me.txtnrDocumento.Size = New System.Drawing.Size(154, 19)
        Me.txtnrDocumento.TabIndex = 3
        Me.txtnrDocumento.Text = ""
        Me.txtnrDocumento.ThousandDelimiter = True
        '
        'mskdtDocumento
        '
        Me.mskdtDocumento.Caption = "Data Documento:"
        Me.mskdtDocumento.ConsiderNullAsZero = False
        Me.mskdtDocumento.ConsiderNumberAsString = True
        Me.mskdtDocumento.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDocumento.HelpButton = True
        Me.mskdtDocumento.Location = New System.Drawing.Point(24, 88)
        Me.mskdtDocumento.Mask = "DD/MM/YYYY"
        Me.mskdtDocumento.MaxLength = 10
        Me.mskdtDocumento.Name = "mskdtDocumento"
        Me.mskdtDocumento.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskdtDocumento.Size = New System.Drawing.Size(191, 19)
        Me.mskdtDocumento.TabIndex = 2
        Me.mskdtDocumento.Text = ""
        Me.mskdtDocumento.Version = SUControls.SUMaskButton.suDateTime
        '
        'txtVlMovimento
        '
        Me.txtVlMovimento.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtVlMovimento.Caption = "Valor:"
        Me.txtVlMovimento.ConsiderNullAsZero = False
        Me.txtVlMovimento.ConsiderNumberAsString = True
        Me.txtVlMovimento.Enabled = False
        Me.txtVlMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlMovimento.Location = New System.Drawing.Point(80, 161)
        Me.txtVlMovimento.Name = "txtVlMovimento"
        Me.txtVlMovimento.Size = New System.Drawing.Size(181, 19)
        Me.txtVlMovimento.TabIndex = 6
        Me.txtVlMovimento.Tag = "N 13,2"
        Me.txtVlMovimento.Text = ""
        '
        'mskcdHistoricoPadrao
        '
        Me.mskcdHistoricoPadrao.Caption = "Histórico:"
        Me.mskcdHistoricoPadrao.ConsiderNullAsZero = False
        Me.mskcdHistoricoPadrao.ConsiderNumberAsString = True
        Me.mskcdHistoricoPadrao.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdHistoricoPadrao.DescriptionLength = 30
        Me.mskcdHistoricoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdHistoricoPadrao.HelpButton = True
        Me.mskcdHistoricoPadrao.Location = New System.Drawing.Point(64, 186)
        Me.mskcdHistoricoPadrao.Mask = "###"
        Me.mskcdHistoricoPadrao.MaxLength = 3
        Me.mskcdHistoricoPadrao.Name = "mskcdHistoricoPadrao"
        Me.mskcdHistoricoPadrao.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdHistoricoPadrao.Size = New System.Drawing.Size(445, 19)
        Me.mskcdHistoricoPadrao.TabIndex = 7
        Me.mskcdHistoricoPadrao.Text = ""
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Data de Movimento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.ConsiderNumberAsString = True
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.HelpButton = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(12, 63)
        Me.mskdtMovimento.Mask = "DD/MM/YYYY"
        Me.mskdtMovimento.MaxLength = 10
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskdtMovimento.Size = New System.Drawing.Size(203, 19)
        Me.mskdtMovimento.TabIndex = 1
        Me.mskdtMovimento.Text = ""
        Me.mskdtMovimento.Version = SUControls.SUMaskButton.suDateTime
        '
        'txtdsComplHistorico
        '
        Me.txtdsComplHistorico.Caption = "Complemento:"
        Me.txtdsComplHistorico.ConsiderNullAsZero = False
        Me.txtdsComplHistorico.ConsiderNumberAsString = True
        Me.txtdsComplHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplHistorico.Location = New System.Drawing.Point(40, 210)
        Me.txtdsComplHistorico.MaxLength = 5000
        Me.txtdsComplHistorico.MultiLine = True
        Me.txtdsComplHistorico.Name = "txtdsComplHistorico"
        Me.txtdsComplHistorico.SelectionMode = SUControls.SUMaskSelectionMode.suWords
        Me.txtdsComplHistorico.Size = New System.Drawing.Size(561, 45)
        Me.txtdsComplHistorico.TabIndex = 8
        Me.txtdsComplHistorico.Text = ""
        '
        'sbbButtonBar
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(609, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'mskcdConvenio
        '
        Me.mskcdConvenio.Caption = "Nº Convênio:"
        Me.mskcdConvenio.ConsiderNullAsZero = False
        Me.mskcdConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConvenio.HelpButton = True
        Me.mskcdConvenio.Location = New System.Drawing.Point(260, 112)
        Me.mskcdConvenio.MaxLength = 12
        Me.mskcdConvenio.Name = "mskcdConvenio"
        Me.mskcdConvenio.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdConvenio.Size = New System.Drawing.Size(192, 19)
        Me.mskcdConvenio.TabIndex = 5
        Me.mskcdConvenio.Text = ""
        '
        'mskDtAnoConvenio
        '
        Me.mskDtAnoConvenio.Caption = "Ano Convênio:"
        Me.mskDtAnoConvenio.ConsiderNullAsZero = False
        Me.mskDtAnoConvenio.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskDtAnoConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoConvenio.Location = New System.Drawing.Point(36, 112)
        Me.mskDtAnoConvenio.Mask = "####"
        Me.mskDtAnoConvenio.MaxLength = 4
        Me.mskDtAnoConvenio.Name = "mskDtAnoConvenio"
        Me.mskDtAnoConvenio.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtAnoConvenio.Size = New System.Drawing.Size(125, 19)
        Me.mskDtAnoConvenio.TabIndex = 4
        Me.mskDtAnoConvenio.Text = ""
        '
        'spnAnoConvenio
        '
        Me.spnAnoConvenio.Enabled = True
        Me.spnAnoConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAnoConvenio.Location = New System.Drawing.Point(163, 112)
        Me.spnAnoConvenio.Name = "spnAnoConvenio"
        Me.spnAnoConvenio.Size = New System.Drawing.Size(17, 19)
        Me.spnAnoConvenio.TabIndex = 10
        Me.spnAnoConvenio.TabStop = False
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(486, 50)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 21)
        Me.txtTipoOpcao.TabIndex = 11
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opção"
        Me.txtTipoOpcao.Visible = False
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(24, 40)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.MaxLength = 4
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdUG.Size = New System.Drawing.Size(430, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'mskcdCredor
        '
        Me.mskcdCredor.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdCredor.Caption = "Código do Credor:"
        Me.mskcdCredor.ConsiderNullAsZero = False
        Me.mskcdCredor.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdCredor.DescriptionLength = 30
        Me.mskcdCredor.Enabled = False
        Me.mskcdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredor.Location = New System.Drawing.Point(20, 137)
        Me.mskcdCredor.Mask = "#####"
        Me.mskcdCredor.Name = "mskcdCredor"
        Me.mskcdCredor.Size = New System.Drawing.Size(477, 19)
        Me.mskcdCredor.TabIndex = 12
        Me.mskcdCredor.Text = ""
        '
        'frmQuitacaoConvenio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(609, 260)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(163, 121)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmQuitacaoConvenio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Quitação de Convênios Recebidos"
        Me.Controls.Add(Me.txtnrDocumento)
        Me.Controls.Add(Me.mskdtDocumento)
        Me.Controls.Add(Me.txtVlMovimento)
        Me.Controls.Add(Me.mskcdHistoricoPadrao)
        Me.Controls.Add(Me.mskdtMovimento)
        Me.Controls.Add(Me.txtdsComplHistorico)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdConvenio)
        Me.Controls.Add(Me.mskDtAnoConvenio)
        Me.Controls.Add(Me.spnAnoConvenio)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskcdCredor)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtnrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdHistoricoPadrao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAnoConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtnrDocumento As SUControls.SUMask
    Public WithEvents mskdtDocumento As SUControls.SUMask
    Public WithEvents txtVlMovimento As SUControls.SUMask
    Public WithEvents mskcdHistoricoPadrao As SUControls.SUMask
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents txtdsComplHistorico As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdConvenio As SUControls.SUMask
    Public WithEvents mskDtAnoConvenio As SUControls.SUMask
    Public WithEvents spnAnoConvenio As VBLibrary.VB6UpDown
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskcdCredor As SUControls.SUMask
End Class
