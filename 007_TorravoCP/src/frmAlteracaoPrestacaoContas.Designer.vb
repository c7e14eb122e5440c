<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteracaoPrestacaoContas
#Region "Código gerado pelo Windows Form Designer"
    Inherits SUControls.SUForm
    'Windows Form esta substituindo o Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer


    'OBSERVAÇÃO : o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.txtnrProcessoPrestacaoContas = New SUControls.SUMask()
        Me.mskDtPrazoPrestacaoContas = New SUControls.SUMask()
        Me.lblCredor = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lbldtPagamento = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblDtPrestacaoContas = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lbldsCategoria = New SUControls.SULabel()
        Me.mskcdUG = New SUControls.SUMask()
        Me.cboIdEmpenho = New SUControls.SUComboBox()
        Me.mskdtAno = New SUControls.SUMask()
        Me.msknrSubempenho = New SUControls.SUMask()
        Me.txtnrEmpenho = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.txtnrProcessoPrestacaoContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPrazoPrestacaoContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtnrProcessoPrestacaoContas)
        Me.Frame1.Controls.Add(Me.mskDtPrazoPrestacaoContas)
        Me.Frame1.Controls.Add(Me.lblCredor)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.lbldtPagamento)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.lblDtPrestacaoContas)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.lbldsCategoria)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 88)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(625, 81)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        '
        'txtnrProcessoPrestacaoContas
        '
        Me.txtnrProcessoPrestacaoContas.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtnrProcessoPrestacaoContas.Caption = "Nº Processo Prest. Contas:"
        Me.txtnrProcessoPrestacaoContas.ConsiderNullAsZero = False
        Me.txtnrProcessoPrestacaoContas.ConsiderNumberAsString = True
        Me.txtnrProcessoPrestacaoContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrProcessoPrestacaoContas.KeyPreview = True
        Me.txtnrProcessoPrestacaoContas.Location = New System.Drawing.Point(3, 56)
        Me.txtnrProcessoPrestacaoContas.MaxLength = 20
        Me.txtnrProcessoPrestacaoContas.Name = "txtnrProcessoPrestacaoContas"
        Me.txtnrProcessoPrestacaoContas.Size = New System.Drawing.Size(273, 20)
        Me.txtnrProcessoPrestacaoContas.TabIndex = 11
        Me.txtnrProcessoPrestacaoContas.Tag = "N 13,2"
        Me.txtnrProcessoPrestacaoContas.Text = " "
        '
        'mskDtPrazoPrestacaoContas
        '
        Me.mskDtPrazoPrestacaoContas.Caption = "Data Limite para Prestação de Contas:"
        Me.mskDtPrazoPrestacaoContas.ConsiderNullAsZero = False
        Me.mskDtPrazoPrestacaoContas.ConsiderNumberAsString = True
        Me.mskDtPrazoPrestacaoContas.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtPrazoPrestacaoContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPrazoPrestacaoContas.KeyPreview = True
        Me.mskDtPrazoPrestacaoContas.Location = New System.Drawing.Point(3, 32)
        Me.mskDtPrazoPrestacaoContas.Mask = "DD/MM/YYYY"
        Me.mskDtPrazoPrestacaoContas.Name = "mskDtPrazoPrestacaoContas"
        Me.mskDtPrazoPrestacaoContas.Scrollbars = SUControls.SUMaskScrollbars.One
        Me.mskDtPrazoPrestacaoContas.Size = New System.Drawing.Size(273, 20)
        Me.mskDtPrazoPrestacaoContas.TabIndex = 10
        '
        'lblCredor
        '
        Me.lblCredor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor.Location = New System.Drawing.Point(394, 48)
        Me.lblCredor.Name = "lblCredor"
        Me.lblCredor.Size = New System.Drawing.Size(221, 13)
        Me.lblCredor.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(353, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Credor:"
        '
        'lbldtPagamento
        '
        Me.lbldtPagamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtPagamento.Location = New System.Drawing.Point(394, 32)
        Me.lbldtPagamento.Name = "lbldtPagamento"
        Me.lbldtPagamento.Size = New System.Drawing.Size(81, 13)
        Me.lbldtPagamento.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(289, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 17)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Data do Pagamento:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(276, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 17)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Categoria do Empenho:"
        '
        'lblDtPrestacaoContas
        '
        Me.lblDtPrestacaoContas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDtPrestacaoContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtPrestacaoContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtPrestacaoContas.Location = New System.Drawing.Point(194, 16)
        Me.lblDtPrestacaoContas.Name = "lblDtPrestacaoContas"
        Me.lblDtPrestacaoContas.Size = New System.Drawing.Size(81, 13)
        Me.lblDtPrestacaoContas.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(44, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Data da Prestação de Contas:"
        '
        'lbldsCategoria
        '
        Me.lbldsCategoria.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCategoria.Location = New System.Drawing.Point(394, 16)
        Me.lbldsCategoria.Name = "lbldsCategoria"
        Me.lbldsCategoria.Size = New System.Drawing.Size(221, 13)
        Me.lbldsCategoria.TabIndex = 9
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.One
        Me.mskcdUG.Size = New System.Drawing.Size(148, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'cboIdEmpenho
        '
        Me.cboIdEmpenho.BackColor = System.Drawing.Color.White
        Me.cboIdEmpenho.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdEmpenho.Location = New System.Drawing.Point(100, 67)
        Me.cboIdEmpenho.Name = "cboIdEmpenho"
        Me.cboIdEmpenho.Size = New System.Drawing.Size(177, 21)
        Me.cboIdEmpenho.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboIdEmpenho.TabIndex = 1
        '
        'mskdtAno
        '
        Me.mskdtAno.Caption = "Ano:"
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.ConsiderNumberAsString = True
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(424, 67)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.One
        Me.mskdtAno.Size = New System.Drawing.Size(69, 20)
        Me.mskdtAno.TabIndex = 3
        '
        'msknrSubempenho
        '
        Me.msknrSubempenho.Caption = "Subempenho:"
        Me.msknrSubempenho.ConsiderNullAsZero = False
        Me.msknrSubempenho.ConsiderNumberAsString = True
        Me.msknrSubempenho.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSubempenho.HelpButton = True
        Me.msknrSubempenho.KeyPreview = True
        Me.msknrSubempenho.Location = New System.Drawing.Point(500, 67)
        Me.msknrSubempenho.Mask = "####"
        Me.msknrSubempenho.Name = "msknrSubempenho"
        Me.msknrSubempenho.Scrollbars = SUControls.SUMaskScrollbars.One
        Me.msknrSubempenho.Size = New System.Drawing.Size(132, 20)
        Me.msknrSubempenho.TabIndex = 4
        '
        'txtnrEmpenho
        '
        Me.txtnrEmpenho.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtnrEmpenho.Caption = "Empenho:"
        Me.txtnrEmpenho.ConsiderNullAsZero = False
        Me.txtnrEmpenho.ConsiderNumberAsString = True
        Me.txtnrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEmpenho.HelpButton = True
        Me.txtnrEmpenho.KeyPreview = True
        Me.txtnrEmpenho.Location = New System.Drawing.Point(288, 67)
        Me.txtnrEmpenho.MaxLength = 6
        Me.txtnrEmpenho.Name = "txtnrEmpenho"
        Me.txtnrEmpenho.Size = New System.Drawing.Size(132, 20)
        Me.txtnrEmpenho.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(164, 47)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(161, 13)
        Me.lbldsUnidadeGestora.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Tipo de Empenho:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAlteracaoPrestacaoContas
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 174)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.cboIdEmpenho)
        Me.Controls.Add(Me.mskdtAno)
        Me.Controls.Add(Me.msknrSubempenho)
        Me.Controls.Add(Me.txtnrEmpenho)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(322, 230)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteracaoPrestacaoContas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Alteração da Prestação de Contas"
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtnrProcessoPrestacaoContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPrazoPrestacaoContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtnrProcessoPrestacaoContas As SUControls.SUMask
    Public WithEvents mskDtPrazoPrestacaoContas As SUControls.SUMask
    Public WithEvents lblCredor As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lbldtPagamento As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblDtPrestacaoContas As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lbldsCategoria As SUControls.SULabel
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents cboIdEmpenho As SUControls.SUComboBox
    Public WithEvents mskdtAno As SUControls.SUMask
    Public WithEvents msknrSubempenho As SUControls.SUMask
    Public WithEvents txtnrEmpenho As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
#End Region
End Class
