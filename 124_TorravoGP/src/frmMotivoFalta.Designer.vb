<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMotivoFalta
    Inherits frmBase
    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMotivoFalta))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinContaFevAte30 = New SUControls.SUCheckBox()
        Me.chkinContaAte31 = New SUControls.SUCheckBox()
        Me.fraVerba_000 = New SUControls.SUFrame()
        Me.mskcdVerba_000 = New SUControls.SUMask()
        Me.lblCategoria = New SUControls.SULabel()
        Me.fraVerba_003 = New SUControls.SUFrame()
        Me.mskcdVerba_003 = New SUControls.SUMask()
        Me.fraVerba_002 = New SUControls.SUFrame()
        Me.mskcdVerba_001 = New SUControls.SUMask()
        Me.fraVerba_001 = New SUControls.SUFrame()
        Me.mskcdVerba_002 = New SUControls.SUMask()
        Me.chkinBloqueioImportacaoFalta = New SUControls.SUCheckBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskdtLimiteFaltasAno = New SUControls.SUMask()
        Me.mskqtLimiteFaltasAno = New SUControls.SUMask()
        Me.mskqtLimiteFaltasMes = New SUControls.SUMask()
        Me.chkinPerdeValeTransporte = New SUControls.SUCheckBox()
        Me.chkAvaliacao = New SUControls.SUCheckBox()
        Me.chkPagaProporcionalV = New SUControls.SUCheckBox()
        Me.chkInDeduzHorasTrab = New SUControls.SUCheckBox()
        Me.chkPerdeAdiantamento = New SUControls.SUCheckBox()
        Me.chkPagaProporcional = New SUControls.SUCheckBox()
        Me.chkinPerde13Sal = New SUControls.SUCheckBox()
        Me.chkinPerdeRepouso = New SUControls.SUCheckBox()
        Me.chkinPerdeFeriado = New SUControls.SUCheckBox()
        Me.chkinPerdeFerias = New SUControls.SUCheckBox()
        Me.chkinPerdeTempoServico = New SUControls.SUCheckBox()
        Me.cmdProximoAusencia = New SUControls.SUFocusButton()
        Me.cmdAusenciaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroAusencia = New SUControls.SUFocusButton()
        Me.cmdUltimoAusencia = New SUControls.SUFocusButton()
        Me.mskcdAusencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsAusencia = New SUControls.SUMask()
        Me.fraVerba_000.SuspendLayout()
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_003.SuspendLayout()
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_002.SuspendLayout()
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_001.SuspendLayout()
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskdtLimiteFaltasAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtLimiteFaltasAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtLimiteFaltasMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAusencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsAusencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinContaFevAte30
        '
        Me.chkinContaFevAte30.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaFevAte30.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaFevAte30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaFevAte30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaFevAte30.Location = New System.Drawing.Point(0, 420)
        Me.chkinContaFevAte30.Name = "chkinContaFevAte30"
        Me.chkinContaFevAte30.Size = New System.Drawing.Size(471, 18)
        Me.chkinContaFevAte30.TabIndex = 22
        Me.chkinContaFevAte30.Text = "       Para Escalas com opção de aj&uste (Mês Fevereiro p/ 30 dias), contar Dias Fal" & _
    "tas até 30:"
        Me.chkinContaFevAte30.UseVisualStyleBackColor = False
        '
        'chkinContaAte31
        '
        Me.chkinContaAte31.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaAte31.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaAte31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaAte31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaAte31.Location = New System.Drawing.Point(-4, 400)
        Me.chkinContaAte31.Name = "chkinContaAte31"
        Me.chkinContaAte31.Size = New System.Drawing.Size(475, 18)
        Me.chkinContaAte31.TabIndex = 21
        Me.chkinContaAte31.Text = "                   Para Escalas com opção de ajuste (Mês 31 p/ 3&0 dias), contar Dia" & _
    "s Faltas até 31:"
        Me.chkinContaAte31.UseVisualStyleBackColor = False
        '
        'fraVerba_000
        '
        Me.fraVerba_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_000.Controls.Add(Me.mskcdVerba_000)
        Me.fraVerba_000.Controls.Add(Me.lblCategoria)
        Me.fraVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_000.Location = New System.Drawing.Point(8, 246)
        Me.fraVerba_000.Name = "fraVerba_000"
        Me.fraVerba_000.Size = New System.Drawing.Size(455, 37)
        Me.fraVerba_000.TabIndex = 17
        Me.fraVerba_000.TabStop = False
        Me.fraVerba_000.Text = "Horas Trabalhadas"
        '
        'mskcdVerba_000
        '
        Me.mskcdVerba_000.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdVerba_000.Caption = "Verba:"
        Me.mskcdVerba_000.ConsiderNullAsZero = False
        Me.mskcdVerba_000.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdVerba_000.DescriptionLength = 19
        Me.mskcdVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_000.HelpButton = True
        Me.mskcdVerba_000.KeyPreview = True
        Me.mskcdVerba_000.Location = New System.Drawing.Point(20, 14)
        Me.mskcdVerba_000.Mask = "###0"
        Me.mskcdVerba_000.Name = "mskcdVerba_000"
        Me.mskcdVerba_000.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdVerba_000.Size = New System.Drawing.Size(316, 20)
        Me.mskcdVerba_000.TabIndex = 17
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(338, 18)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(111, 13)
        Me.lblCategoria.TabIndex = 41
        Me.lblCategoria.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraVerba_003
        '
        Me.fraVerba_003.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_003.Controls.Add(Me.mskcdVerba_003)
        Me.fraVerba_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_003.Location = New System.Drawing.Point(8, 356)
        Me.fraVerba_003.Name = "fraVerba_003"
        Me.fraVerba_003.Size = New System.Drawing.Size(455, 37)
        Me.fraVerba_003.TabIndex = 20
        Me.fraVerba_003.TabStop = False
        Me.fraVerba_003.Text = "Horas Excedentes Noturnas"
        '
        'mskcdVerba_003
        '
        Me.mskcdVerba_003.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdVerba_003.Caption = "Verba:"
        Me.mskcdVerba_003.ConsiderNullAsZero = False
        Me.mskcdVerba_003.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdVerba_003.DescriptionLength = 29
        Me.mskcdVerba_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_003.HelpButton = True
        Me.mskcdVerba_003.KeyPreview = True
        Me.mskcdVerba_003.Location = New System.Drawing.Point(20, 14)
        Me.mskcdVerba_003.Mask = "###0"
        Me.mskcdVerba_003.Name = "mskcdVerba_003"
        Me.mskcdVerba_003.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdVerba_003.Size = New System.Drawing.Size(426, 20)
        Me.mskcdVerba_003.TabIndex = 20
        '
        'fraVerba_002
        '
        Me.fraVerba_002.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_002.Controls.Add(Me.mskcdVerba_001)
        Me.fraVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_002.Location = New System.Drawing.Point(8, 282)
        Me.fraVerba_002.Name = "fraVerba_002"
        Me.fraVerba_002.Size = New System.Drawing.Size(455, 39)
        Me.fraVerba_002.TabIndex = 18
        Me.fraVerba_002.TabStop = False
        Me.fraVerba_002.Text = "Horas Adicional Noturno"
        '
        'mskcdVerba_001
        '
        Me.mskcdVerba_001.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdVerba_001.Caption = "Verba:"
        Me.mskcdVerba_001.ConsiderNullAsZero = False
        Me.mskcdVerba_001.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdVerba_001.DescriptionLength = 29
        Me.mskcdVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_001.HelpButton = True
        Me.mskcdVerba_001.KeyPreview = True
        Me.mskcdVerba_001.Location = New System.Drawing.Point(20, 16)
        Me.mskcdVerba_001.Mask = "###0"
        Me.mskcdVerba_001.Name = "mskcdVerba_001"
        Me.mskcdVerba_001.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdVerba_001.Size = New System.Drawing.Size(426, 20)
        Me.mskcdVerba_001.TabIndex = 18
        '
        'fraVerba_001
        '
        Me.fraVerba_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_001.Controls.Add(Me.mskcdVerba_002)
        Me.fraVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_001.Location = New System.Drawing.Point(8, 320)
        Me.fraVerba_001.Name = "fraVerba_001"
        Me.fraVerba_001.Size = New System.Drawing.Size(455, 37)
        Me.fraVerba_001.TabIndex = 19
        Me.fraVerba_001.TabStop = False
        Me.fraVerba_001.Text = "Horas Excedentes Diurnas"
        '
        'mskcdVerba_002
        '
        Me.mskcdVerba_002.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdVerba_002.Caption = "Verba:"
        Me.mskcdVerba_002.ConsiderNullAsZero = False
        Me.mskcdVerba_002.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdVerba_002.DescriptionLength = 29
        Me.mskcdVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_002.HelpButton = True
        Me.mskcdVerba_002.KeyPreview = True
        Me.mskcdVerba_002.Location = New System.Drawing.Point(20, 14)
        Me.mskcdVerba_002.Mask = "###0"
        Me.mskcdVerba_002.Name = "mskcdVerba_002"
        Me.mskcdVerba_002.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdVerba_002.Size = New System.Drawing.Size(426, 20)
        Me.mskcdVerba_002.TabIndex = 19
        '
        'chkinBloqueioImportacaoFalta
        '
        Me.chkinBloqueioImportacaoFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkinBloqueioImportacaoFalta.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinBloqueioImportacaoFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinBloqueioImportacaoFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinBloqueioImportacaoFalta.Location = New System.Drawing.Point(50, 170)
        Me.chkinBloqueioImportacaoFalta.Name = "chkinBloqueioImportacaoFalta"
        Me.chkinBloqueioImportacaoFalta.Size = New System.Drawing.Size(188, 18)
        Me.chkinBloqueioImportacaoFalta.TabIndex = 13
        Me.chkinBloqueioImportacaoFalta.Text = "Mvto. Imp. &Bloqueado por Faltas:"
        Me.chkinBloqueioImportacaoFalta.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskdtLimiteFaltasAno)
        Me.Frame1.Controls.Add(Me.mskqtLimiteFaltasAno)
        Me.Frame1.Controls.Add(Me.mskqtLimiteFaltasMes)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 186)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(455, 60)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Controle de Faltas"
        '
        'mskdtLimiteFaltasAno
        '
        Me.mskdtLimiteFaltasAno.Caption = "Data de Início:"
        Me.mskdtLimiteFaltasAno.ConsiderNullAsZero = False
        Me.mskdtLimiteFaltasAno.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtLimiteFaltasAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtLimiteFaltasAno.KeyPreview = True
        Me.mskdtLimiteFaltasAno.Location = New System.Drawing.Point(265, 12)
        Me.mskdtLimiteFaltasAno.Mask = "DD/MM/YYYY"
        Me.mskdtLimiteFaltasAno.Name = "mskdtLimiteFaltasAno"
        Me.mskdtLimiteFaltasAno.Size = New System.Drawing.Size(159, 21)
        Me.mskdtLimiteFaltasAno.TabIndex = 15
        '
        'mskqtLimiteFaltasAno
        '
        Me.mskqtLimiteFaltasAno.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskqtLimiteFaltasAno.Caption = "Quantidade Limite de Faltas por Ano:"
        Me.mskqtLimiteFaltasAno.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskqtLimiteFaltasAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtLimiteFaltasAno.KeyPreview = True
        Me.mskqtLimiteFaltasAno.Location = New System.Drawing.Point(6, 12)
        Me.mskqtLimiteFaltasAno.Mask = "###0"
        Me.mskqtLimiteFaltasAno.Name = "mskqtLimiteFaltasAno"
        Me.mskqtLimiteFaltasAno.Size = New System.Drawing.Size(220, 21)
        Me.mskqtLimiteFaltasAno.TabIndex = 14
        '
        'mskqtLimiteFaltasMes
        '
        Me.mskqtLimiteFaltasMes.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskqtLimiteFaltasMes.Caption = "Quantidade Limite de Faltas por Mês:"
        Me.mskqtLimiteFaltasMes.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskqtLimiteFaltasMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtLimiteFaltasMes.KeyPreview = True
        Me.mskqtLimiteFaltasMes.Location = New System.Drawing.Point(6, 36)
        Me.mskqtLimiteFaltasMes.Mask = "###0"
        Me.mskqtLimiteFaltasMes.Name = "mskqtLimiteFaltasMes"
        Me.mskqtLimiteFaltasMes.Size = New System.Drawing.Size(220, 21)
        Me.mskqtLimiteFaltasMes.TabIndex = 16
        '
        'chkinPerdeValeTransporte
        '
        Me.chkinPerdeValeTransporte.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeValeTransporte.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeValeTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeValeTransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeValeTransporte.Location = New System.Drawing.Point(62, 152)
        Me.chkinPerdeValeTransporte.Name = "chkinPerdeValeTransporte"
        Me.chkinPerdeValeTransporte.Size = New System.Drawing.Size(176, 18)
        Me.chkinPerdeValeTransporte.TabIndex = 11
        Me.chkinPerdeValeTransporte.Text = "&Considerar p/ Vale Transporte:"
        Me.chkinPerdeValeTransporte.UseVisualStyleBackColor = False
        '
        'chkAvaliacao
        '
        Me.chkAvaliacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAvaliacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAvaliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvaliacao.Location = New System.Drawing.Point(91, 134)
        Me.chkAvaliacao.Name = "chkAvaliacao"
        Me.chkAvaliacao.Size = New System.Drawing.Size(147, 18)
        Me.chkAvaliacao.TabIndex = 9
        Me.chkAvaliacao.Text = "Consi&derar p/ Avaliação:"
        Me.chkAvaliacao.UseVisualStyleBackColor = False
        '
        'chkPagaProporcionalV
        '
        Me.chkPagaProporcionalV.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaProporcionalV.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPagaProporcionalV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaProporcionalV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaProporcionalV.Location = New System.Drawing.Point(242, 152)
        Me.chkPagaProporcionalV.Name = "chkPagaProporcionalV"
        Me.chkPagaProporcionalV.Size = New System.Drawing.Size(214, 18)
        Me.chkPagaProporcionalV.TabIndex = 12
        Me.chkPagaProporcionalV.Text = "C&onsiderar Proporcional p/ Vantagens:"
        Me.chkPagaProporcionalV.UseVisualStyleBackColor = False
        '
        'chkInDeduzHorasTrab
        '
        Me.chkInDeduzHorasTrab.BackColor = System.Drawing.SystemColors.Control
        Me.chkInDeduzHorasTrab.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInDeduzHorasTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInDeduzHorasTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInDeduzHorasTrab.Location = New System.Drawing.Point(274, 116)
        Me.chkInDeduzHorasTrab.Name = "chkInDeduzHorasTrab"
        Me.chkInDeduzHorasTrab.Size = New System.Drawing.Size(182, 18)
        Me.chkInDeduzHorasTrab.TabIndex = 8
        Me.chkInDeduzHorasTrab.Text = "Dedu&zir das Horas Trabalhadas:"
        Me.chkInDeduzHorasTrab.UseVisualStyleBackColor = False
        '
        'chkPerdeAdiantamento
        '
        Me.chkPerdeAdiantamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerdeAdiantamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPerdeAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerdeAdiantamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerdeAdiantamento.Location = New System.Drawing.Point(26, 116)
        Me.chkPerdeAdiantamento.Name = "chkPerdeAdiantamento"
        Me.chkPerdeAdiantamento.Size = New System.Drawing.Size(212, 18)
        Me.chkPerdeAdiantamento.TabIndex = 7
        Me.chkPerdeAdiantamento.Text = "Considerar p/ Perda do Adianta&mento:"
        Me.chkPerdeAdiantamento.UseVisualStyleBackColor = False
        '
        'chkPagaProporcional
        '
        Me.chkPagaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaProporcional.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPagaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaProporcional.Location = New System.Drawing.Point(246, 134)
        Me.chkPagaProporcional.Name = "chkPagaProporcional"
        Me.chkPagaProporcional.Size = New System.Drawing.Size(210, 18)
        Me.chkPagaProporcional.TabIndex = 10
        Me.chkPagaProporcional.Text = "Considerar Pro&porcional p/ Proventos:"
        Me.chkPagaProporcional.UseVisualStyleBackColor = False
        '
        'chkinPerde13Sal
        '
        Me.chkinPerde13Sal.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerde13Sal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerde13Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerde13Sal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerde13Sal.Location = New System.Drawing.Point(34, 98)
        Me.chkinPerde13Sal.Name = "chkinPerde13Sal"
        Me.chkinPerde13Sal.Size = New System.Drawing.Size(204, 18)
        Me.chkinPerde13Sal.TabIndex = 5
        Me.chkinPerde13Sal.Text = "Considerar p/ Perda de A&vos 13º Slr:"
        Me.chkinPerde13Sal.UseVisualStyleBackColor = False
        '
        'chkinPerdeRepouso
        '
        Me.chkinPerdeRepouso.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeRepouso.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeRepouso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeRepouso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeRepouso.Location = New System.Drawing.Point(266, 80)
        Me.chkinPerdeRepouso.Name = "chkinPerdeRepouso"
        Me.chkinPerdeRepouso.Size = New System.Drawing.Size(190, 18)
        Me.chkinPerdeRepouso.TabIndex = 3
        Me.chkinPerdeRepouso.Text = "Considerar p/ Perda de &Repouso:"
        Me.chkinPerdeRepouso.UseVisualStyleBackColor = False
        '
        'chkinPerdeFeriado
        '
        Me.chkinPerdeFeriado.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeFeriado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeFeriado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeFeriado.Location = New System.Drawing.Point(274, 98)
        Me.chkinPerdeFeriado.Name = "chkinPerdeFeriado"
        Me.chkinPerdeFeriado.Size = New System.Drawing.Size(182, 18)
        Me.chkinPerdeFeriado.TabIndex = 6
        Me.chkinPerdeFeriado.Text = "Con&siderar p/ Perda de Feriado:"
        Me.chkinPerdeFeriado.UseVisualStyleBackColor = False
        '
        'chkinPerdeFerias
        '
        Me.chkinPerdeFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeFerias.Location = New System.Drawing.Point(88, 96)
        Me.chkinPerdeFerias.Name = "chkinPerdeFerias"
        Me.chkinPerdeFerias.Size = New System.Drawing.Size(175, 18)
        Me.chkinPerdeFerias.TabIndex = 4
        Me.chkinPerdeFerias.Text = "Considerar p/ &Perda de Férias:"
        Me.chkinPerdeFerias.UseVisualStyleBackColor = False
        Me.chkinPerdeFerias.Visible = False
        '
        'chkinPerdeTempoServico
        '
        Me.chkinPerdeTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeTempoServico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeTempoServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeTempoServico.Location = New System.Drawing.Point(3, 80)
        Me.chkinPerdeTempoServico.Name = "chkinPerdeTempoServico"
        Me.chkinPerdeTempoServico.Size = New System.Drawing.Size(235, 18)
        Me.chkinPerdeTempoServico.TabIndex = 2
        Me.chkinPerdeTempoServico.Text = "Considerar p/ Perda de &Tempo de Serviço:"
        Me.chkinPerdeTempoServico.UseVisualStyleBackColor = False
        '
        'cmdProximoAusencia
        '
        Me.cmdProximoAusencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoAusencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoAusencia.Image = CType(resources.GetObject("cmdProximoAusencia.Image"), System.Drawing.Image)
        Me.cmdProximoAusencia.Location = New System.Drawing.Point(162, 34)
        Me.cmdProximoAusencia.Name = "cmdProximoAusencia"
        Me.cmdProximoAusencia.Picture = CType(resources.GetObject("cmdProximoAusencia.Picture"), System.Drawing.Image)
        Me.cmdProximoAusencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoAusencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoAusencia.TabIndex = 23
        Me.cmdProximoAusencia.TabStop = False
        Me.cmdProximoAusencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoAusencia.UseVisualStyleBackColor = False
        '
        'cmdAusenciaAnterior
        '
        Me.cmdAusenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAusenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAusenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAusenciaAnterior.Image = CType(resources.GetObject("cmdAusenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdAusenciaAnterior.Location = New System.Drawing.Point(145, 34)
        Me.cmdAusenciaAnterior.Name = "cmdAusenciaAnterior"
        Me.cmdAusenciaAnterior.Picture = CType(resources.GetObject("cmdAusenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdAusenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAusenciaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAusenciaAnterior.TabIndex = 24
        Me.cmdAusenciaAnterior.TabStop = False
        Me.cmdAusenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAusenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroAusencia
        '
        Me.cmdPrimeiroAusencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroAusencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroAusencia.Image = CType(resources.GetObject("cmdPrimeiroAusencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiroAusencia.Location = New System.Drawing.Point(128, 34)
        Me.cmdPrimeiroAusencia.Name = "cmdPrimeiroAusencia"
        Me.cmdPrimeiroAusencia.Picture = CType(resources.GetObject("cmdPrimeiroAusencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroAusencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroAusencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroAusencia.TabIndex = 25
        Me.cmdPrimeiroAusencia.TabStop = False
        Me.cmdPrimeiroAusencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroAusencia.UseVisualStyleBackColor = False
        '
        'cmdUltimoAusencia
        '
        Me.cmdUltimoAusencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoAusencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoAusencia.Image = CType(resources.GetObject("cmdUltimoAusencia.Image"), System.Drawing.Image)
        Me.cmdUltimoAusencia.Location = New System.Drawing.Point(179, 34)
        Me.cmdUltimoAusencia.Name = "cmdUltimoAusencia"
        Me.cmdUltimoAusencia.Picture = CType(resources.GetObject("cmdUltimoAusencia.Picture"), System.Drawing.Image)
        Me.cmdUltimoAusencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoAusencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoAusencia.TabIndex = 26
        Me.cmdUltimoAusencia.TabStop = False
        Me.cmdUltimoAusencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoAusencia.UseVisualStyleBackColor = False
        '
        'mskcdAusencia
        '
        Me.mskcdAusencia.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdAusencia.Caption = "Código:"
        Me.mskcdAusencia.ConsiderNullAsZero = False
        Me.mskcdAusencia.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAusencia.HelpButton = True
        Me.mskcdAusencia.KeyPreview = True
        Me.mskcdAusencia.Location = New System.Drawing.Point(40, 34)
        Me.mskcdAusencia.Mask = "#0"
        Me.mskcdAusencia.Name = "mskcdAusencia"
        Me.mskcdAusencia.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdAusencia.Size = New System.Drawing.Size(88, 20)
        Me.mskcdAusencia.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton1.AccessKey = "E"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(479, 39)
        Me.sbbButtonBar.TabIndex = 27
        '
        'txtdsAusencia
        '
        Me.txtdsAusencia.Caption = "Descrição:"
        Me.txtdsAusencia.ConsiderNullAsZero = False
        Me.txtdsAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAusencia.KeyPreview = True
        Me.txtdsAusencia.Location = New System.Drawing.Point(24, 56)
        Me.txtdsAusencia.MaxLength = 25
        Me.txtdsAusencia.Name = "txtdsAusencia"
        Me.txtdsAusencia.Size = New System.Drawing.Size(375, 20)
        Me.txtdsAusencia.TabIndex = 1
        '
        'frmMotivoFalta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(479, 440)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinContaFevAte30)
        Me.Controls.Add(Me.chkinContaAte31)
        Me.Controls.Add(Me.fraVerba_000)
        Me.Controls.Add(Me.fraVerba_003)
        Me.Controls.Add(Me.fraVerba_002)
        Me.Controls.Add(Me.fraVerba_001)
        Me.Controls.Add(Me.chkinBloqueioImportacaoFalta)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.chkinPerdeValeTransporte)
        Me.Controls.Add(Me.chkAvaliacao)
        Me.Controls.Add(Me.chkPagaProporcionalV)
        Me.Controls.Add(Me.chkInDeduzHorasTrab)
        Me.Controls.Add(Me.chkPerdeAdiantamento)
        Me.Controls.Add(Me.chkPagaProporcional)
        Me.Controls.Add(Me.chkinPerde13Sal)
        Me.Controls.Add(Me.chkinPerdeRepouso)
        Me.Controls.Add(Me.chkinPerdeFeriado)
        Me.Controls.Add(Me.chkinPerdeFerias)
        Me.Controls.Add(Me.chkinPerdeTempoServico)
        Me.Controls.Add(Me.cmdProximoAusencia)
        Me.Controls.Add(Me.cmdAusenciaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroAusencia)
        Me.Controls.Add(Me.cmdUltimoAusencia)
        Me.Controls.Add(Me.mskcdAusencia)
        Me.Controls.Add(Me.txtdsAusencia)
        Me.FillColor = System.Drawing.Color.White
        Me.HelpContextID = 99210
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(414, 223)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMotivoFalta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasA"
        Me.Text = "Motivo Falta Verba"
        Me.fraVerba_000.ResumeLayout(False)
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_003.ResumeLayout(False)
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_002.ResumeLayout(False)
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_001.ResumeLayout(False)
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskdtLimiteFaltasAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtLimiteFaltasAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtLimiteFaltasMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAusencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsAusencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkinContaFevAte30 As SUControls.SUCheckBox
    Public WithEvents chkinContaAte31 As SUControls.SUCheckBox
    Public WithEvents fraVerba_000 As SUControls.SUFrame
    Public WithEvents mskcdVerba_000 As SUControls.SUMask
    Public WithEvents lblCategoria As SUControls.SULabel
    Public WithEvents fraVerba_003 As SUControls.SUFrame
    Public WithEvents mskcdVerba_003 As SUControls.SUMask
    Public WithEvents fraVerba_002 As SUControls.SUFrame
    Public WithEvents mskcdVerba_001 As SUControls.SUMask
    Public WithEvents fraVerba_001 As SUControls.SUFrame
    Public WithEvents mskcdVerba_002 As SUControls.SUMask
    Public WithEvents chkinBloqueioImportacaoFalta As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskdtLimiteFaltasAno As SUControls.SUMask
    Public WithEvents mskqtLimiteFaltasAno As SUControls.SUMask
    Public WithEvents mskqtLimiteFaltasMes As SUControls.SUMask
    Public WithEvents chkinPerdeValeTransporte As SUControls.SUCheckBox
    Public WithEvents chkAvaliacao As SUControls.SUCheckBox
    Public WithEvents chkPagaProporcionalV As SUControls.SUCheckBox
    Public WithEvents chkInDeduzHorasTrab As SUControls.SUCheckBox
    Public WithEvents chkPerdeAdiantamento As SUControls.SUCheckBox
    Public WithEvents chkPagaProporcional As SUControls.SUCheckBox
    Public WithEvents chkinPerde13Sal As SUControls.SUCheckBox
    Public WithEvents chkinPerdeRepouso As SUControls.SUCheckBox
    Public WithEvents chkinPerdeFeriado As SUControls.SUCheckBox
    Public WithEvents chkinPerdeFerias As SUControls.SUCheckBox
    Public WithEvents chkinPerdeTempoServico As SUControls.SUCheckBox
    Public WithEvents cmdProximoAusencia As SUControls.SUFocusButton
    Public WithEvents cmdAusenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroAusencia As SUControls.SUFocusButton
    Public WithEvents cmdUltimoAusencia As SUControls.SUFocusButton
    Public WithEvents mskcdAusencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsAusencia As SUControls.SUMask
End Class
