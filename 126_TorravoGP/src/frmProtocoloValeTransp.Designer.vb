<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProtocoloValeTransp
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub


    '---------------------------------------------------------------------------------
    ' Dispose
    '---------------------------------------------------------------------------------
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

    '---------------------------------------------------------------------------------
    ' Required by the Windows Form Designer
    '---------------------------------------------------------------------------------
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProtocoloValeTransp))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.FraEmpresa = New SUControls.SUFrame
        Me.trgEmpresa = New SUControls.SUGrid
        Me.trgLotacao = New SUControls.SUGrid
        Me.lblorg = New SUControls.SULabel
        Me.lbldsOrganograma = New SUControls.SULabel
        Me.FraSituacao = New SUControls.SUFrame
        Me.Frame2 = New SUControls.SUFrame
        Me.chkSoOcorrencia = New SUControls.SUCheckBox
        Me.chkFerias = New SUControls.SUCheckBox
        Me.chkFalta = New SUControls.SUCheckBox
        Me.chkAfastamento = New SUControls.SUCheckBox
        Me.Frame1 = New SUControls.SUFrame
        Me.chkEmpLinha = New SUControls.SUCheckBox
        Me.chkSituacao = New SUControls.SUCheckBox
        Me.chkdevolucao = New SUControls.SUCheckBox
        Me.chkImprimeValor = New SUControls.SUCheckBox
        Me.Frame3 = New SUControls.SUFrame
        Me.chkSomente = New SUControls.SUCheckBox
        Me.chkImprimeresumo = New SUControls.SUCheckBox
        Me.chkPorQuebra = New SUControls.SUCheckBox
        Me.chkResumoEmp = New SUControls.SUCheckBox
        Me.Frame3D5 = New SUControls.SUFrame
        Me.chkEmpresa = New SUControls.SUCheckBox
        Me.ChkSoSuspenso = New SUControls.SUCheckBox
        Me.chkinSuspensos = New SUControls.SUCheckBox
        Me.FraOpcao = New SUControls.SUFrame
        Me.optSimplificado = New SUControls.SUOptionButton
        Me.optCartao = New SUControls.SUOptionButton
        Me.OptIndividual = New SUControls.SUOptionButton
        Me.OptConjunto = New SUControls.SUOptionButton
        Me.fraQuebra = New SUControls.SUFrame
        Me.chkInFuncional = New SUControls.SUCheckBox
        Me.mskcdGrupoIndicador = New SUControls.SUMask
        Me.mskcdIndicadorFuncional = New SUControls.SUMask
        Me.FraDatareferencia = New SUControls.SUFrame
        Me.mskCdPeriodoTransp = New SUControls.SUMask
        Me.mskDtRef = New SUControls.SUMask
        Me.Label8 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.lblDtFimPeriodo = New SUControls.SULabel
        Me.lblDtInicioPeriodo = New SUControls.SULabel
        Me.ListTarifa = New SUControls.SUListBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.FraEmpresa.SuspendLayout()
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraSituacao.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame3D5.SuspendLayout()
        Me.FraOpcao.SuspendLayout()
        Me.fraQuebra.SuspendLayout()
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraDatareferencia.SuspendLayout()
        CType(Me.mskCdPeriodoTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraEmpresa
        '
        Me.FraEmpresa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FraEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.FraEmpresa.Controls.Add(Me.trgEmpresa)
        Me.FraEmpresa.Controls.Add(Me.trgLotacao)
        Me.FraEmpresa.Controls.Add(Me.lblorg)
        Me.FraEmpresa.Controls.Add(Me.lbldsOrganograma)
        Me.FraEmpresa.Enabled = False
        Me.FraEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraEmpresa.HelpContextID = 11320
        Me.FraEmpresa.Location = New System.Drawing.Point(6, 283)
        Me.FraEmpresa.Name = "FraEmpresa"
        Me.FraEmpresa.Size = New System.Drawing.Size(655, 98)
        Me.FraEmpresa.TabIndex = 24
        Me.FraEmpresa.TabStop = False
        Me.FraEmpresa.Text = "Empresa e Linha de Transporte"
        Me.FraEmpresa.Visible = False
        '
        'trgEmpresa
        '
        Me.trgEmpresa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgEmpresa.AutoRedraw = True
        Me.trgEmpresa.Editable = True
        Me.trgEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEmpresa.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.dtNumericInteger
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Empresa"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 3
        SUGridColumn1.Mask = "##0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn2.Length = 1
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 26
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.dtNumericInteger
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Linha"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn3.Length = 3
        SUGridColumn3.Mask = "##0"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 6
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 20
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgEmpresa.Layouts.Add(SUGridLayout1)
        Me.trgEmpresa.LineInsertType = SUControls.SUGridLineInsertType.sgiAfterLine
        Me.trgEmpresa.Location = New System.Drawing.Point(99, 24)
        Me.trgEmpresa.Name = "trgEmpresa"
        Me.trgEmpresa.RemoveEmptyRowOnExit = True
        Me.trgEmpresa.Size = New System.Drawing.Size(466, 70)
        Me.trgEmpresa.TabIndex = 25
        '
        'trgLotacao
        '
        Me.trgLotacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.HelpContextID = 11320
        Me.trgLotacao.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Lotação"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 15
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn5.VList.Add(SUGridVListItem1)
        SUGridColumn5.VList.Add(SUGridVListItem2)
        SUGridColumn5.VList.Add(SUGridVListItem3)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 20
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 20
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.dtNumericInteger
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Empresa"
        SUGridColumn7.Length = 3
        SUGridColumn7.Mask = "##0"
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "S"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn7.VList.Add(SUGridVListItem4)
        SUGridColumn7.VList.Add(SUGridVListItem5)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 8
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn8.Length = 1
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 19
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.dtNumericInteger
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Linha"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn9.Length = 3
        SUGridColumn9.Mask = "##0"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "A"
        SUGridColumn9.VList.Add(SUGridVListItem6)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 6
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 20
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        Me.trgLotacao.Layouts.Add(SUGridLayout2)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.sgiAfterLine
        Me.trgLotacao.Location = New System.Drawing.Point(15, 24)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(610, 70)
        Me.trgLotacao.TabIndex = 24
        '
        'lblorg
        '
        Me.lblorg.BackColor = System.Drawing.SystemColors.Control
        Me.lblorg.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblorg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblorg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblorg.Location = New System.Drawing.Point(103, 9)
        Me.lblorg.Name = "lblorg"
        Me.lblorg.Size = New System.Drawing.Size(130, 15)
        Me.lblorg.TabIndex = 29
        Me.lblorg.Text = "Organograma:"
        Me.lblorg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsOrganograma
        '
        Me.lbldsOrganograma.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrganograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrganograma.Location = New System.Drawing.Point(236, 9)
        Me.lbldsOrganograma.Name = "lbldsOrganograma"
        Me.lbldsOrganograma.Size = New System.Drawing.Size(371, 19)
        Me.lbldsOrganograma.TabIndex = 30
        '
        'FraSituacao
        '
        Me.FraSituacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.FraSituacao.Controls.Add(Me.Frame2)
        Me.FraSituacao.Controls.Add(Me.chkFerias)
        Me.FraSituacao.Controls.Add(Me.chkFalta)
        Me.FraSituacao.Controls.Add(Me.chkAfastamento)
        Me.FraSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraSituacao.HelpContextID = 11320
        Me.FraSituacao.Location = New System.Drawing.Point(302, 237)
        Me.FraSituacao.Name = "FraSituacao"
        Me.FraSituacao.Size = New System.Drawing.Size(359, 40)
        Me.FraSituacao.TabIndex = 20
        Me.FraSituacao.TabStop = False
        Me.FraSituacao.Text = "Imprimir Situação"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkSoOcorrencia)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.HelpContextID = 11320
        Me.Frame2.Location = New System.Drawing.Point(227, 9)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(92, 28)
        Me.Frame2.TabIndex = 23
        Me.Frame2.TabStop = False
        '
        'chkSoOcorrencia
        '
        Me.chkSoOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkSoOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSoOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSoOcorrencia.Location = New System.Drawing.Point(10, 8)
        Me.chkSoOcorrencia.Name = "chkSoOcorrencia"
        Me.chkSoOcorrencia.Size = New System.Drawing.Size(74, 18)
        Me.chkSoOcorrencia.TabIndex = 23
        Me.chkSoOcorrencia.Text = "&Somente"
        Me.chkSoOcorrencia.UseVisualStyleBackColor = False
        '
        'chkFerias
        '
        Me.chkFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFerias.Location = New System.Drawing.Point(152, 18)
        Me.chkFerias.Name = "chkFerias"
        Me.chkFerias.Size = New System.Drawing.Size(58, 18)
        Me.chkFerias.TabIndex = 22
        Me.chkFerias.Text = "Fé&rias"
        Me.chkFerias.UseVisualStyleBackColor = False
        '
        'chkFalta
        '
        Me.chkFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFalta.Location = New System.Drawing.Point(96, 18)
        Me.chkFalta.Name = "chkFalta"
        Me.chkFalta.Size = New System.Drawing.Size(58, 18)
        Me.chkFalta.TabIndex = 21
        Me.chkFalta.Text = "&Falta"
        Me.chkFalta.UseVisualStyleBackColor = False
        '
        'chkAfastamento
        '
        Me.chkAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamento.Location = New System.Drawing.Point(8, 18)
        Me.chkAfastamento.Name = "chkAfastamento"
        Me.chkAfastamento.Size = New System.Drawing.Size(90, 18)
        Me.chkAfastamento.TabIndex = 20
        Me.chkAfastamento.Text = "&Afastamento"
        Me.chkAfastamento.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkEmpLinha)
        Me.Frame1.Controls.Add(Me.chkSituacao)
        Me.Frame1.Controls.Add(Me.chkdevolucao)
        Me.Frame1.Controls.Add(Me.chkImprimeValor)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.HelpContextID = 11320
        Me.Frame1.Location = New System.Drawing.Point(6, 237)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(290, 40)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Imprimir Coluna"
        '
        'chkEmpLinha
        '
        Me.chkEmpLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmpLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmpLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmpLinha.Location = New System.Drawing.Point(200, 18)
        Me.chkEmpLinha.Name = "chkEmpLinha"
        Me.chkEmpLinha.Size = New System.Drawing.Size(86, 18)
        Me.chkEmpLinha.TabIndex = 19
        Me.chkEmpLinha.Text = "&Emp/Linha"
        Me.chkEmpLinha.UseVisualStyleBackColor = False
        '
        'chkSituacao
        '
        Me.chkSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSituacao.Location = New System.Drawing.Point(130, 18)
        Me.chkSituacao.Name = "chkSituacao"
        Me.chkSituacao.Size = New System.Drawing.Size(78, 18)
        Me.chkSituacao.TabIndex = 18
        Me.chkSituacao.Text = "&Situação"
        Me.chkSituacao.UseVisualStyleBackColor = False
        '
        'chkdevolucao
        '
        Me.chkdevolucao.BackColor = System.Drawing.SystemColors.Control
        Me.chkdevolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkdevolucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkdevolucao.Location = New System.Drawing.Point(56, 18)
        Me.chkdevolucao.Name = "chkdevolucao"
        Me.chkdevolucao.Size = New System.Drawing.Size(83, 18)
        Me.chkdevolucao.TabIndex = 17
        Me.chkdevolucao.Text = "&Devolução"
        Me.chkdevolucao.UseVisualStyleBackColor = False
        '
        'chkImprimeValor
        '
        Me.chkImprimeValor.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeValor.Checked = True
        Me.chkImprimeValor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImprimeValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeValor.Location = New System.Drawing.Point(10, 18)
        Me.chkImprimeValor.Name = "chkImprimeValor"
        Me.chkImprimeValor.Size = New System.Drawing.Size(61, 18)
        Me.chkImprimeValor.TabIndex = 16
        Me.chkImprimeValor.Text = "&Valor"
        Me.chkImprimeValor.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkSomente)
        Me.Frame3.Controls.Add(Me.chkImprimeresumo)
        Me.Frame3.Controls.Add(Me.chkPorQuebra)
        Me.Frame3.Controls.Add(Me.chkResumoEmp)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.HelpContextID = 11320
        Me.Frame3.Location = New System.Drawing.Point(6, 201)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(655, 33)
        Me.Frame3.TabIndex = 12
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Resumo"
        '
        'chkSomente
        '
        Me.chkSomente.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomente.Location = New System.Drawing.Point(147, 12)
        Me.chkSomente.Name = "chkSomente"
        Me.chkSomente.Size = New System.Drawing.Size(114, 18)
        Me.chkSomente.TabIndex = 13
        Me.chkSomente.Text = "So&mente Resumo"
        Me.chkSomente.UseVisualStyleBackColor = False
        '
        'chkImprimeresumo
        '
        Me.chkImprimeresumo.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeresumo.Checked = True
        Me.chkImprimeresumo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImprimeresumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeresumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeresumo.Location = New System.Drawing.Point(21, 12)
        Me.chkImprimeresumo.Name = "chkImprimeresumo"
        Me.chkImprimeresumo.Size = New System.Drawing.Size(74, 18)
        Me.chkImprimeresumo.TabIndex = 12
        Me.chkImprimeresumo.Text = "&Resumo:"
        Me.chkImprimeresumo.UseVisualStyleBackColor = False
        '
        'chkPorQuebra
        '
        Me.chkPorQuebra.BackColor = System.Drawing.SystemColors.Control
        Me.chkPorQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPorQuebra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPorQuebra.Location = New System.Drawing.Point(264, 12)
        Me.chkPorQuebra.Name = "chkPorQuebra"
        Me.chkPorQuebra.Size = New System.Drawing.Size(140, 18)
        Me.chkPorQuebra.TabIndex = 14
        Me.chkPorQuebra.Text = "Res&umo a Cada Quebra"
        Me.chkPorQuebra.UseVisualStyleBackColor = False
        '
        'chkResumoEmp
        '
        Me.chkResumoEmp.BackColor = System.Drawing.SystemColors.Control
        Me.chkResumoEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResumoEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResumoEmp.Location = New System.Drawing.Point(405, 12)
        Me.chkResumoEmp.Name = "chkResumoEmp"
        Me.chkResumoEmp.Size = New System.Drawing.Size(242, 18)
        Me.chkResumoEmp.TabIndex = 15
        Me.chkResumoEmp.Text = "Res&umo da Emp/Linha do Nível Selecionado"
        Me.chkResumoEmp.UseVisualStyleBackColor = False
        '
        'Frame3D5
        '
        Me.Frame3D5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Controls.Add(Me.chkEmpresa)
        Me.Frame3D5.Controls.Add(Me.ChkSoSuspenso)
        Me.Frame3D5.Controls.Add(Me.chkinSuspensos)
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.HelpContextID = 11320
        Me.Frame3D5.Location = New System.Drawing.Point(6, 162)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(655, 35)
        Me.Frame3D5.TabIndex = 9
        Me.Frame3D5.TabStop = False
        Me.Frame3D5.Text = "Seleção"
        '
        'chkEmpresa
        '
        Me.chkEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmpresa.Location = New System.Drawing.Point(21, 12)
        Me.chkEmpresa.Name = "chkEmpresa"
        Me.chkEmpresa.Size = New System.Drawing.Size(186, 18)
        Me.chkEmpresa.TabIndex = 9
        Me.chkEmpresa.Text = "&Empresa de Transporte:"
        Me.chkEmpresa.UseVisualStyleBackColor = False
        '
        'ChkSoSuspenso
        '
        Me.ChkSoSuspenso.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSoSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSoSuspenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSoSuspenso.Location = New System.Drawing.Point(456, 12)
        Me.ChkSoSuspenso.Name = "ChkSoSuspenso"
        Me.ChkSoSuspenso.Size = New System.Drawing.Size(161, 18)
        Me.ChkSoSuspenso.TabIndex = 11
        Me.ChkSoSuspenso.Text = "Somente Usuário S&uspenso"
        Me.ChkSoSuspenso.UseVisualStyleBackColor = False
        '
        'chkinSuspensos
        '
        Me.chkinSuspensos.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSuspensos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSuspensos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSuspensos.Location = New System.Drawing.Point(232, 12)
        Me.chkinSuspensos.Name = "chkinSuspensos"
        Me.chkinSuspensos.Size = New System.Drawing.Size(173, 18)
        Me.chkinSuspensos.TabIndex = 10
        Me.chkinSuspensos.Text = "Considera Usuário S&uspenso"
        Me.chkinSuspensos.UseVisualStyleBackColor = False
        '
        'FraOpcao
        '
        Me.FraOpcao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.FraOpcao.Controls.Add(Me.optSimplificado)
        Me.FraOpcao.Controls.Add(Me.optCartao)
        Me.FraOpcao.Controls.Add(Me.OptIndividual)
        Me.FraOpcao.Controls.Add(Me.OptConjunto)
        Me.FraOpcao.Controls.Add(Me.fraQuebra)
        Me.FraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraOpcao.HelpContextID = 11320
        Me.FraOpcao.Location = New System.Drawing.Point(6, 69)
        Me.FraOpcao.Name = "FraOpcao"
        Me.FraOpcao.Size = New System.Drawing.Size(655, 90)
        Me.FraOpcao.TabIndex = 2
        Me.FraOpcao.TabStop = False
        Me.FraOpcao.Text = "Opção de Relatório"
        '
        'optSimplificado
        '
        Me.optSimplificado.BackColor = System.Drawing.SystemColors.Control
        Me.optSimplificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimplificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimplificado.Location = New System.Drawing.Point(46, 66)
        Me.optSimplificado.Name = "optSimplificado"
        Me.optSimplificado.Size = New System.Drawing.Size(147, 18)
        Me.optSimplificado.TabIndex = 5
        Me.optSimplificado.TabStop = True
        Me.optSimplificado.Text = "Simpli&ficado"
        Me.optSimplificado.UseVisualStyleBackColor = False
        '
        'optCartao
        '
        Me.optCartao.BackColor = System.Drawing.SystemColors.Control
        Me.optCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCartao.Location = New System.Drawing.Point(46, 50)
        Me.optCartao.Name = "optCartao"
        Me.optCartao.Size = New System.Drawing.Size(219, 18)
        Me.optCartao.TabIndex = 4
        Me.optCartao.TabStop = True
        Me.optCartao.Text = "&Sintético com núm. do Cartão"
        Me.optCartao.UseVisualStyleBackColor = False
        '
        'OptIndividual
        '
        Me.OptIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.OptIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIndividual.Location = New System.Drawing.Point(46, 33)
        Me.OptIndividual.Name = "OptIndividual"
        Me.OptIndividual.Size = New System.Drawing.Size(92, 18)
        Me.OptIndividual.TabIndex = 3
        Me.OptIndividual.TabStop = True
        Me.OptIndividual.Text = "I&ndividual"
        Me.OptIndividual.UseVisualStyleBackColor = False
        '
        'OptConjunto
        '
        Me.OptConjunto.BackColor = System.Drawing.SystemColors.Control
        Me.OptConjunto.Checked = True
        Me.OptConjunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptConjunto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptConjunto.Location = New System.Drawing.Point(46, 16)
        Me.OptConjunto.Name = "OptConjunto"
        Me.OptConjunto.Size = New System.Drawing.Size(141, 18)
        Me.OptConjunto.TabIndex = 2
        Me.OptConjunto.TabStop = True
        Me.OptConjunto.Text = "Con&junto"
        Me.OptConjunto.UseVisualStyleBackColor = False
        '
        'fraQuebra
        '
        Me.fraQuebra.BackColor = System.Drawing.SystemColors.Control
        Me.fraQuebra.Controls.Add(Me.chkInFuncional)
        Me.fraQuebra.Controls.Add(Me.mskcdGrupoIndicador)
        Me.fraQuebra.Controls.Add(Me.mskcdIndicadorFuncional)
        Me.fraQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraQuebra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraQuebra.HelpContextID = 11320
        Me.fraQuebra.Location = New System.Drawing.Point(291, 7)
        Me.fraQuebra.Name = "fraQuebra"
        Me.fraQuebra.Size = New System.Drawing.Size(340, 79)
        Me.fraQuebra.TabIndex = 6
        Me.fraQuebra.TabStop = False
        Me.fraQuebra.Text = "Quebra"
        '
        'chkInFuncional
        '
        Me.chkInFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFuncional.Checked = True
        Me.chkInFuncional.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFuncional.Location = New System.Drawing.Point(11, 14)
        Me.chkInFuncional.Name = "chkInFuncional"
        Me.chkInFuncional.Size = New System.Drawing.Size(126, 18)
        Me.chkInFuncional.TabIndex = 6
        Me.chkInFuncional.Text = "&Indicador Funcional:"
        Me.chkInFuncional.UseVisualStyleBackColor = False
        '
        'mskcdGrupoIndicador
        '
        Me.mskcdGrupoIndicador.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskcdGrupoIndicador.Caption = "Grupo:"
        Me.mskcdGrupoIndicador.ConsiderNullAsZero = False
        Me.mskcdGrupoIndicador.DataType = SUControls.SUMaskDataType.dtNumericInteger
        Me.mskcdGrupoIndicador.DescriptionLength = 19
        Me.mskcdGrupoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoIndicador.HelpButton = True
        Me.mskcdGrupoIndicador.KeyPreview = True
        Me.mskcdGrupoIndicador.Location = New System.Drawing.Point(27, 55)
        Me.mskcdGrupoIndicador.Mask = "##0"
        Me.mskcdGrupoIndicador.Name = "mskcdGrupoIndicador"
        Me.mskcdGrupoIndicador.Scrollbars = SUControls.SUMaskScrollbars.fsNone
        Me.mskcdGrupoIndicador.Size = New System.Drawing.Size(310, 20)
        Me.mskcdGrupoIndicador.TabIndex = 8
        '
        'mskcdIndicadorFuncional
        '
        Me.mskcdIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskcdIndicadorFuncional.Caption = "Indicador:"
        Me.mskcdIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskcdIndicadorFuncional.DataType = SUControls.SUMaskDataType.dtNumericInteger
        Me.mskcdIndicadorFuncional.DescriptionLength = 19
        Me.mskcdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorFuncional.HelpButton = True
        Me.mskcdIndicadorFuncional.KeyPreview = True
        Me.mskcdIndicadorFuncional.Location = New System.Drawing.Point(11, 32)
        Me.mskcdIndicadorFuncional.Mask = "###0"
        Me.mskcdIndicadorFuncional.Name = "mskcdIndicadorFuncional"
        Me.mskcdIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.fsNone
        Me.mskcdIndicadorFuncional.Size = New System.Drawing.Size(326, 20)
        Me.mskcdIndicadorFuncional.TabIndex = 7
        '
        'FraDatareferencia
        '
        Me.FraDatareferencia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraDatareferencia.BackColor = System.Drawing.SystemColors.Control
        Me.FraDatareferencia.Controls.Add(Me.mskCdPeriodoTransp)
        Me.FraDatareferencia.Controls.Add(Me.mskDtRef)
        Me.FraDatareferencia.Controls.Add(Me.Label8)
        Me.FraDatareferencia.Controls.Add(Me.Label7)
        Me.FraDatareferencia.Controls.Add(Me.lblDtFimPeriodo)
        Me.FraDatareferencia.Controls.Add(Me.lblDtInicioPeriodo)
        Me.FraDatareferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDatareferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDatareferencia.HelpContextID = 11320
        Me.FraDatareferencia.Location = New System.Drawing.Point(6, 33)
        Me.FraDatareferencia.Name = "FraDatareferencia"
        Me.FraDatareferencia.Size = New System.Drawing.Size(655, 36)
        Me.FraDatareferencia.TabIndex = 0
        Me.FraDatareferencia.TabStop = False
        '
        'mskCdPeriodoTransp
        '
        Me.mskCdPeriodoTransp.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskCdPeriodoTransp.Caption = "Período:"
        Me.mskCdPeriodoTransp.ConsiderNullAsZero = False
        Me.mskCdPeriodoTransp.DataType = SUControls.SUMaskDataType.dtNumericInteger
        Me.mskCdPeriodoTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPeriodoTransp.HelpButton = True
        Me.mskCdPeriodoTransp.KeyPreview = True
        Me.mskCdPeriodoTransp.Location = New System.Drawing.Point(231, 11)
        Me.mskCdPeriodoTransp.Mask = "#0"
        Me.mskCdPeriodoTransp.Name = "mskCdPeriodoTransp"
        Me.mskCdPeriodoTransp.Scrollbars = SUControls.SUMaskScrollbars.fsNone
        Me.mskCdPeriodoTransp.Size = New System.Drawing.Size(97, 20)
        Me.mskCdPeriodoTransp.TabIndex = 1
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data de Referência:"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.dtMonthYearDate
        Me.mskDtRef.Enabled = False
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(11, 11)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.fsNone
        Me.mskDtRef.Size = New System.Drawing.Size(168, 20)
        Me.mskDtRef.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(429, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "até:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(327, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "De:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtFimPeriodo
        '
        Me.lblDtFimPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtFimPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtFimPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtFimPeriodo.Location = New System.Drawing.Point(448, 15)
        Me.lblDtFimPeriodo.Name = "lblDtFimPeriodo"
        Me.lblDtFimPeriodo.Size = New System.Drawing.Size(86, 19)
        Me.lblDtFimPeriodo.TabIndex = 37
        '
        'lblDtInicioPeriodo
        '
        Me.lblDtInicioPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtInicioPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtInicioPeriodo.Location = New System.Drawing.Point(352, 15)
        Me.lblDtInicioPeriodo.Name = "lblDtInicioPeriodo"
        Me.lblDtInicioPeriodo.Size = New System.Drawing.Size(73, 19)
        Me.lblDtInicioPeriodo.TabIndex = 38
        '
        'ListTarifa
        '
        Me.ListTarifa.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListTarifa.ItemHeight = 12
        Me.ListTarifa.Location = New System.Drawing.Point(42, 167)
        Me.ListTarifa.Name = "ListTarifa"
        Me.ListTarifa.Size = New System.Drawing.Size(57, 4)
        Me.ListTarifa.Sorted = True
        Me.ListTarifa.TabIndex = 39
        Me.ListTarifa.TabStop = False
        Me.ListTarifa.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(666, 39)
        Me.sbbButtonBar.TabIndex = 40
        '
        'frmProtocoloValeTransp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(666, 383)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraEmpresa)
        Me.Controls.Add(Me.FraSituacao)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame3D5)
        Me.Controls.Add(Me.FraOpcao)
        Me.Controls.Add(Me.FraDatareferencia)
        Me.Controls.Add(Me.ListTarifa)
        Me.HelpContextID = 11320
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(74, 128)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProtocoloValeTransp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Protocolo e Resumo do Vale Transporte"
        Me.FraEmpresa.ResumeLayout(False)
        CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraSituacao.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3D5.ResumeLayout(False)
        Me.FraOpcao.ResumeLayout(False)
        Me.fraQuebra.ResumeLayout(False)
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraDatareferencia.ResumeLayout(False)
        CType(Me.mskCdPeriodoTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FraEmpresa As SUControls.SUFrame
    Public WithEvents trgEmpresa As SUControls.SUGrid
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents lblorg As SUControls.SULabel
    Public WithEvents lbldsOrganograma As SUControls.SULabel
    Public WithEvents FraSituacao As SUControls.SUFrame
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents chkSoOcorrencia As SUControls.SUCheckBox
    Public WithEvents chkFerias As SUControls.SUCheckBox
    Public WithEvents chkFalta As SUControls.SUCheckBox
    Public WithEvents chkAfastamento As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkEmpLinha As SUControls.SUCheckBox
    Public WithEvents chkSituacao As SUControls.SUCheckBox
    Public WithEvents chkdevolucao As SUControls.SUCheckBox
    Public WithEvents chkImprimeValor As SUControls.SUCheckBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkSomente As SUControls.SUCheckBox
    Public WithEvents chkImprimeresumo As SUControls.SUCheckBox
    Public WithEvents chkPorQuebra As SUControls.SUCheckBox
    Public WithEvents chkResumoEmp As SUControls.SUCheckBox
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents chkEmpresa As SUControls.SUCheckBox
    Public WithEvents ChkSoSuspenso As SUControls.SUCheckBox
    Public WithEvents chkinSuspensos As SUControls.SUCheckBox
    Public WithEvents FraOpcao As SUControls.SUFrame
    Public WithEvents optSimplificado As SUControls.SUOptionButton
    Public WithEvents optCartao As SUControls.SUOptionButton
    Public WithEvents OptIndividual As SUControls.SUOptionButton
    Public WithEvents OptConjunto As SUControls.SUOptionButton
    Public WithEvents fraQuebra As SUControls.SUFrame
    Public WithEvents chkInFuncional As SUControls.SUCheckBox
    Public WithEvents mskcdGrupoIndicador As SUControls.SUMask
    Public WithEvents mskcdIndicadorFuncional As SUControls.SUMask
    Public WithEvents FraDatareferencia As SUControls.SUFrame
    Public WithEvents mskCdPeriodoTransp As SUControls.SUMask
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lblDtFimPeriodo As SUControls.SULabel
    Public WithEvents lblDtInicioPeriodo As SUControls.SULabel
    Public WithEvents ListTarifa As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
