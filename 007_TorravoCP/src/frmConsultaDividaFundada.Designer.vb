<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaDividaFundada
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO:  o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaDividaFundada))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkEstornos = New SUControls.SUCheckBox()
        Me.fraSaldos = New SUControls.SUFrame()
        Me.lblVlSaldoAtualDC = New SUControls.SULabel()
        Me.lblVlSaldoAnteriorDC = New SUControls.SULabel()
        Me.lblVlSaldoAtual = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.lblVlCancelamento = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lable3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblVlAmortizacao = New SUControls.SULabel()
        Me.lblVlAtualizacaoDecrescimo = New SUControls.SULabel()
        Me.lblVlSaldoAnterior = New SUControls.SULabel()
        Me.lblVlInscricao = New SUControls.SULabel()
        Me.lblVlAtualizacaoAcrescimo = New SUControls.SULabel()
        Me.lblVlEncampacao = New SUControls.SULabel()
        Me.cboAcao = New SUControls.SUComboBox()
        Me.fraMovimento = New SUControls.SUFrame()
        Me.trgConsulta = New SUControls.SUGrid()
        Me.fraFiltro = New SUControls.SUFrame()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.trgFiltro = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Label6 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.fraSaldos.SuspendLayout()
        Me.fraMovimento.SuspendLayout()
        CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltro.SuspendLayout()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEstornos
        '
        Me.chkEstornos.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstornos.Checked = True
        Me.chkEstornos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEstornos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstornos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstornos.Location = New System.Drawing.Point(800, 48)
        Me.chkEstornos.Name = "chkEstornos"
        Me.chkEstornos.Size = New System.Drawing.Size(147, 18)
        Me.chkEstornos.TabIndex = 3
        Me.chkEstornos.Text = "Considerar Estornos"
        Me.chkEstornos.UseVisualStyleBackColor = False
        Me.chkEstornos.Visible = False
        '
        'fraSaldos
        '
        Me.fraSaldos.BackColor = System.Drawing.SystemColors.Control
        Me.fraSaldos.Controls.Add(Me.lblVlSaldoAtualDC)
        Me.fraSaldos.Controls.Add(Me.lblVlSaldoAnteriorDC)
        Me.fraSaldos.Controls.Add(Me.lblVlSaldoAtual)
        Me.fraSaldos.Controls.Add(Me.Label8)
        Me.fraSaldos.Controls.Add(Me.lblVlCancelamento)
        Me.fraSaldos.Controls.Add(Me.Label1)
        Me.fraSaldos.Controls.Add(Me.Label7)
        Me.fraSaldos.Controls.Add(Me.Label4)
        Me.fraSaldos.Controls.Add(Me.Label5)
        Me.fraSaldos.Controls.Add(Me.Label3)
        Me.fraSaldos.Controls.Add(Me.lable3)
        Me.fraSaldos.Controls.Add(Me.Label2)
        Me.fraSaldos.Controls.Add(Me.lblVlAmortizacao)
        Me.fraSaldos.Controls.Add(Me.lblVlAtualizacaoDecrescimo)
        Me.fraSaldos.Controls.Add(Me.lblVlSaldoAnterior)
        Me.fraSaldos.Controls.Add(Me.lblVlInscricao)
        Me.fraSaldos.Controls.Add(Me.lblVlAtualizacaoAcrescimo)
        Me.fraSaldos.Controls.Add(Me.lblVlEncampacao)
        Me.fraSaldos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSaldos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSaldos.Location = New System.Drawing.Point(640, 66)
        Me.fraSaldos.Name = "fraSaldos"
        Me.fraSaldos.Size = New System.Drawing.Size(349, 151)
        Me.fraSaldos.TabIndex = 8
        Me.fraSaldos.TabStop = False
        Me.fraSaldos.Text = "Resumo"
        Me.fraSaldos.Visible = False
        '
        'lblVlSaldoAtualDC
        '
        Me.lblVlSaldoAtualDC.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlSaldoAtualDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAtualDC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAtualDC.Location = New System.Drawing.Point(260, 128)
        Me.lblVlSaldoAtualDC.Name = "lblVlSaldoAtualDC"
        Me.lblVlSaldoAtualDC.Size = New System.Drawing.Size(9, 17)
        Me.lblVlSaldoAtualDC.TabIndex = 30
        '
        'lblVlSaldoAnteriorDC
        '
        Me.lblVlSaldoAnteriorDC.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlSaldoAnteriorDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAnteriorDC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAnteriorDC.Location = New System.Drawing.Point(260, 16)
        Me.lblVlSaldoAnteriorDC.Name = "lblVlSaldoAnteriorDC"
        Me.lblVlSaldoAnteriorDC.Size = New System.Drawing.Size(9, 17)
        Me.lblVlSaldoAnteriorDC.TabIndex = 29
        '
        'lblVlSaldoAtual
        '
        Me.lblVlSaldoAtual.AutoSize = True
        Me.lblVlSaldoAtual.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlSaldoAtual.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlSaldoAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAtual.Location = New System.Drawing.Point(180, 128)
        Me.lblVlSaldoAtual.Name = "lblVlSaldoAtual"
        Me.lblVlSaldoAtual.Size = New System.Drawing.Size(82, 13)
        Me.lblVlSaldoAtual.TabIndex = 26
        Me.lblVlSaldoAtual.Text = "999.999.999,99"
        Me.lblVlSaldoAtual.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(83, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Saldo Atual ( = ):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlCancelamento
        '
        Me.lblVlCancelamento.AutoSize = True
        Me.lblVlCancelamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlCancelamento.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlCancelamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlCancelamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlCancelamento.Location = New System.Drawing.Point(180, 112)
        Me.lblVlCancelamento.Name = "lblVlCancelamento"
        Me.lblVlCancelamento.Size = New System.Drawing.Size(82, 13)
        Me.lblVlCancelamento.TabIndex = 24
        Me.lblVlCancelamento.Text = "999.999.999,99"
        Me.lblVlCancelamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(72, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Cancelamento ( - ):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(82, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(86, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Amortização ( - ):"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(26, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Atualização Decréscimo ( - ):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(71, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Saldo Anterior ( = ):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(94, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Inscrição ( + ):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lable3
        '
        Me.lable3.AutoSize = True
        Me.lable3.BackColor = System.Drawing.SystemColors.Control
        Me.lable3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lable3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lable3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lable3.Location = New System.Drawing.Point(30, 64)
        Me.lable3.Name = "lable3"
        Me.lable3.Size = New System.Drawing.Size(138, 13)
        Me.lable3.TabIndex = 18
        Me.lable3.Text = "Atualização Acréscimo ( + ):"
        Me.lable3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(74, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Encampação ( + ):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAmortizacao
        '
        Me.lblVlAmortizacao.AutoSize = True
        Me.lblVlAmortizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAmortizacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlAmortizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAmortizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAmortizacao.Location = New System.Drawing.Point(180, 96)
        Me.lblVlAmortizacao.Name = "lblVlAmortizacao"
        Me.lblVlAmortizacao.Size = New System.Drawing.Size(82, 13)
        Me.lblVlAmortizacao.TabIndex = 16
        Me.lblVlAmortizacao.Text = "999.999.999,99"
        Me.lblVlAmortizacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAtualizacaoDecrescimo
        '
        Me.lblVlAtualizacaoDecrescimo.AutoSize = True
        Me.lblVlAtualizacaoDecrescimo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAtualizacaoDecrescimo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlAtualizacaoDecrescimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAtualizacaoDecrescimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAtualizacaoDecrescimo.Location = New System.Drawing.Point(180, 80)
        Me.lblVlAtualizacaoDecrescimo.Name = "lblVlAtualizacaoDecrescimo"
        Me.lblVlAtualizacaoDecrescimo.Size = New System.Drawing.Size(82, 13)
        Me.lblVlAtualizacaoDecrescimo.TabIndex = 15
        Me.lblVlAtualizacaoDecrescimo.Text = "999.999.999,99"
        Me.lblVlAtualizacaoDecrescimo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlSaldoAnterior
        '
        Me.lblVlSaldoAnterior.AutoSize = True
        Me.lblVlSaldoAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlSaldoAnterior.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlSaldoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAnterior.Location = New System.Drawing.Point(180, 16)
        Me.lblVlSaldoAnterior.Name = "lblVlSaldoAnterior"
        Me.lblVlSaldoAnterior.Size = New System.Drawing.Size(82, 13)
        Me.lblVlSaldoAnterior.TabIndex = 14
        Me.lblVlSaldoAnterior.Text = "999.999.999,99"
        Me.lblVlSaldoAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlInscricao
        '
        Me.lblVlInscricao.AutoSize = True
        Me.lblVlInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlInscricao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlInscricao.Location = New System.Drawing.Point(180, 32)
        Me.lblVlInscricao.Name = "lblVlInscricao"
        Me.lblVlInscricao.Size = New System.Drawing.Size(82, 13)
        Me.lblVlInscricao.TabIndex = 13
        Me.lblVlInscricao.Text = "999.999.999,99"
        Me.lblVlInscricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAtualizacaoAcrescimo
        '
        Me.lblVlAtualizacaoAcrescimo.AutoSize = True
        Me.lblVlAtualizacaoAcrescimo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAtualizacaoAcrescimo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlAtualizacaoAcrescimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAtualizacaoAcrescimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAtualizacaoAcrescimo.Location = New System.Drawing.Point(180, 64)
        Me.lblVlAtualizacaoAcrescimo.Name = "lblVlAtualizacaoAcrescimo"
        Me.lblVlAtualizacaoAcrescimo.Size = New System.Drawing.Size(82, 13)
        Me.lblVlAtualizacaoAcrescimo.TabIndex = 12
        Me.lblVlAtualizacaoAcrescimo.Text = "999.999.999,99"
        Me.lblVlAtualizacaoAcrescimo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlEncampacao
        '
        Me.lblVlEncampacao.AutoSize = True
        Me.lblVlEncampacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlEncampacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVlEncampacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlEncampacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlEncampacao.Location = New System.Drawing.Point(180, 48)
        Me.lblVlEncampacao.Name = "lblVlEncampacao"
        Me.lblVlEncampacao.Size = New System.Drawing.Size(82, 13)
        Me.lblVlEncampacao.TabIndex = 11
        Me.lblVlEncampacao.Text = "999.999.999,99"
        Me.lblVlEncampacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAcao
        '
        Me.cboAcao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAcao.Location = New System.Drawing.Point(504, 40)
        Me.cboAcao.Name = "cboAcao"
        Me.cboAcao.Size = New System.Drawing.Size(281, 21)
        Me.cboAcao.Style = VBLibrary.VBRUN.ComboBoxConstants.DropdownList
        Me.cboAcao.TabIndex = 2
        '
        'fraMovimento
        '
        Me.fraMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.fraMovimento.Controls.Add(Me.trgConsulta)
        Me.fraMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMovimento.Location = New System.Drawing.Point(2, 218)
        Me.fraMovimento.Name = "fraMovimento"
        Me.fraMovimento.Size = New System.Drawing.Size(987, 289)
        Me.fraMovimento.TabIndex = 9
        Me.fraMovimento.TabStop = False
        Me.fraMovimento.Text = "Movimento"
        '
        'trgConsulta
        '
        Me.trgConsulta.AutoRedraw = True
        Me.trgConsulta.BackColor = System.Drawing.Color.White
        Me.trgConsulta.ExitMode = SUControls.SUGridSelectionExitMode.ExitWhenLastRowReached
        Me.trgConsulta.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConsulta.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.trgConsulta.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn1.Field = "cdUnidadeGestora"
        SuGridColumn1.Header = "UG"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = CType(0, Byte)
        SuGridColumn1.Width = 6
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.DateType
        SuGridColumn2.Field = "dtMovimento"
        SuGridColumn2.Header = "Data"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Mask = "DD/MM/YYYY"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = CType(0, Byte)
        SuGridColumn2.Width = 10
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn3.Field = "nrSequencia"
        SuGridColumn3.Header = "Lançamento"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "#####0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = CType(0, Byte)
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn4.Field = "nmUsuario"
        SuGridColumn4.Header = "Usuário"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = CType(0, Byte)
        SuGridColumn4.Width = 13
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn5.Field = "cdTransferenciaFinanceira"
        SuGridColumn5.Header = "Cód. Dívida"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = CType(0, Byte)
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn6.Field = "cdOrgaoUgOrigem"
        SuGridColumn6.Header = "Credor"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "#####0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = CType(0, Byte)
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn7.Field = "cdOrgaoUgDestino"
        SuGridColumn7.Header = "Conta Contábil"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "#####0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = CType(0, Byte)
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn8.Field = "cdFonteRecurso"
        SuGridColumn8.Header = "Empenho"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn8.Mask = "#####0"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.ToolTipType = SUControls.SUGridToolTipType.ActiveCellContent
        SuGridColumn8.VListStyle = CType(0, Byte)
        SuGridColumn8.Width = 17
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn9.Field = "cdAplicacao"
        SuGridColumn9.Header = "Receita"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = CType(0, Byte)
        SuGridColumn9.Width = 19
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Tipo de Movimento"
        SuGridColumn12.Mask = "&&&&&"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = CType(0, Byte)
        SuGridColumn12.Width = 17
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn13.ColumnType = SUControls.SUGridColumnType.Common
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn13.Field = "vlMovimentoTransferencia"
        SuGridColumn13.Header = "Valor"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "###,##0.00"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn13.ThousandDelimiter = True
        SuGridColumn13.VListStyle = CType(0, Byte)
        SuGridColumn13.Width = 12
        SuGridColumn13.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        Me.trgConsulta.Layouts.Add(SuGridLayout1)
        Me.trgConsulta.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgConsulta.Location = New System.Drawing.Point(4, 14)
        Me.trgConsulta.Name = "trgConsulta"
        Me.trgConsulta.Size = New System.Drawing.Size(977, 268)
        Me.trgConsulta.TabIndex = 10
        '
        'fraFiltro
        '
        Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro.Controls.Add(Me.mskDtAte)
        Me.fraFiltro.Controls.Add(Me.mskDtDe)
        Me.fraFiltro.Controls.Add(Me.trgFiltro)
        Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro.Location = New System.Drawing.Point(2, 66)
        Me.fraFiltro.Name = "fraFiltro"
        Me.fraFiltro.Size = New System.Drawing.Size(629, 151)
        Me.fraFiltro.TabIndex = 4
        Me.fraFiltro.TabStop = False
        Me.fraFiltro.Text = "Filtros"
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.HelpButton = True
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(200, 26)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Size = New System.Drawing.Size(129, 20)
        Me.mskDtAte.TabIndex = 6
        Me.mskDtAte.Version = SUControls.SUMaskButton.Plus
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Período de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(30, 26)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Size = New System.Drawing.Size(165, 20)
        Me.mskDtDe.TabIndex = 5
        Me.mskDtDe.Version = SUControls.SUMaskButton.Plus
        '
        'trgFiltro
        '
        Me.trgFiltro.AutoRedraw = True
        Me.trgFiltro.Editable = True
        Me.trgFiltro.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFiltro.InsertEmptyRowOnEnter = True
        Me.trgFiltro.KeyPreview = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Campos"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.LeaveIfEmpty = True
        SuGridColumn10.LeaveIfZero = True
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.Sign = True
        SuGridColumn10.ValidateWithClick = True
        SuGridColumn10.VListStyle = CType(0, Byte)
        SuGridColumn10.Width = 25
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.CurrencyNumber
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Conteúdos "
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn11.HelpButton = True
        SuGridColumn11.LeaveIfEmpty = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "00000000000000000"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = CType(0, Byte)
        SuGridColumn11.Width = 18
        SuGridColumn11.ZeroIsValid = True
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn14.Header = "Descrição "
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn14.Length = 0
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.Sign = True
        SuGridColumn14.VListStyle = CType(0, Byte)
        SuGridColumn14.Width = 50
        SuGridColumn14.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        SuGridLayout2.NumberFormat = SUControls.SUGridNumberFormat.Value
        Me.trgFiltro.Layouts.Add(SuGridLayout2)
        Me.trgFiltro.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgFiltro.Location = New System.Drawing.Point(24, 48)
        Me.trgFiltro.Name = "trgFiltro"
        Me.trgFiltro.Size = New System.Drawing.Size(593, 88)
        Me.trgFiltro.TabIndex = 7
        Me.trgFiltro.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Configura"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(994, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.[String]
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.DescriptionOnly
        Me.mskcdUG.Size = New System.Drawing.Size(483, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "999.999.999,99"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(348, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 13)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Tipo de Movimento:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConsultaDividaFundada
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(994, 515)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkEstornos)
        Me.Controls.Add(Me.fraSaldos)
        Me.Controls.Add(Me.cboAcao)
        Me.Controls.Add(Me.fraMovimento)
        Me.Controls.Add(Me.fraFiltro)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label10)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(92, 133)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaDividaFundada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Consulta Dívida Fundada"
        Me.fraSaldos.ResumeLayout(False)
        Me.fraSaldos.PerformLayout()
        Me.fraMovimento.ResumeLayout(False)
        CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltro.ResumeLayout(False)
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkEstornos As SUControls.SUCheckBox
    Public WithEvents fraSaldos As SUControls.SUFrame
    Public WithEvents lblVlSaldoAtualDC As SUControls.SULabel
    Public WithEvents lblVlSaldoAnteriorDC As SUControls.SULabel
    Public WithEvents lblVlSaldoAtual As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lblVlCancelamento As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lable3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblVlAmortizacao As SUControls.SULabel
    Public WithEvents lblVlAtualizacaoDecrescimo As SUControls.SULabel
    Public WithEvents lblVlSaldoAnterior As SUControls.SULabel
    Public WithEvents lblVlInscricao As SUControls.SULabel
    Public WithEvents lblVlAtualizacaoAcrescimo As SUControls.SULabel
    Public WithEvents lblVlEncampacao As SUControls.SULabel
    Public WithEvents cboAcao As SUControls.SUComboBox
    Public WithEvents fraMovimento As SUControls.SUFrame
    Public WithEvents trgConsulta As SUControls.SUGrid
    Public WithEvents fraFiltro As SUControls.SUFrame
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents trgFiltro As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
End Class
