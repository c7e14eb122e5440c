' Drives a form that raises the stored values of salary bands (SalarioFaixa) for one salary
' structure. The raise is a fixed percentage, a fixed amount, or a percentage looked up per band
' value in FaixaReajusteSalarial, optionally rounded up to a multiple. The field events load the
' structure's mask and last level, fill descriptions and keep the option fields consistent.
' sbbButtonBar_Grava then validates, walks the selected bands inside one transaction, writes
' either simulated or effective values, prints each band through ImprimeCabecalho and Impressao,
' and calls GeraHistorico for the employees in those bands. In update mode the values read before
' the loop and the values written are gathered into two containers and passed to the eSocial
' processor after commit, so Form_Load must have created them first.
Imports GPForms
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class clrReajusteFaixas
    Inherits SULibrary.SUControlador
	'------------------------------------------------------------------------
	' Declaração de Variaveis de estrutura do formulario
	'------------------------------------------------------------------------
	Private glfPercentual As Double           'Valor Calculado
	''' <summary>
	''' Filled from Empresa.dtFolha in Form_Load; the form stops loading when that value is not a
	''' date.
	''' </summary>
	Private glfDtReajuste As String = ""  'Data da Folha


	''' <summary>
	''' Receives the count supTiraMascara returns through its second argument; here it only serves
	''' as that output slot.
	''' </summary>
	Private glfRetorno As Short                   'Retorno da funcao de tiracampos
	''' <summary>
	''' Fixed-width print buffer, reset to 150 spaces before each line so supMontaLinha can place
	''' text by column.
	''' </summary>
	Private glfLinha As String = ""       'Variavel para impressao das linhas

	''' <summary>
	''' Band value read before the update; Impressao prints it as the old value in update mode.
	''' </summary>
	Private glfVlFaixaSal As Double           'Valor de Referencia
	''' <summary>
	''' Set to 1 once the first employee is printed on the band's own line, so later employees start
	''' new lines and the band line is not printed a second time.
	''' </summary>
	Private glfContador As Short                  'Contador p/ nao imprimir enter no final dos funcionarios
	''' <summary>
	''' Adjusted value in simulate mode; zeroed in update mode, and that zero is what gets written
	''' to vlSimulado.
	''' </summary>
	Private glfVlSimulado As Double           'Valor da Faixa Simulado
	''' <summary>
	''' Adjusted value written to vlFaixaSalarial in update mode and printed as the new value there.
	''' </summary>
	Private glfVlFaixaSalAux As Double        'Valor do Reajuste
	''' <summary>
	''' Mask read from SalarioEstrutura; CarregaNiveis treats 'X' as a code character and '.' as a
	''' level separator.
	''' </summary>
	Private glfMascara As String = ""     'Máscara da Estrutura Salarial
	''' <summary>
	''' Level count taken from the mask in LeituraEstruturaSalarial; it limits the band filter in
	''' Grava and marks the level Impressao prints as the band line rather than as a heading.
	''' </summary>
	Private glfUltimoNivel As Short               'Ultimo nivel da Estrutura Salarial
	''' <summary>
	''' Masked code of the last band whose level headings were printed; set to 50 spaces at the
	''' start of each run so the first band always prints its headings.
	''' </summary>
	Private glfQuebraFaixa As String = "" 'Faixa utilizada para saber a quebra

	''' <summary>
	''' Structure code stored when a band code is confirmed; mskcdEstrutura_Change clears the band
	''' field when the structure no longer matches it.
	''' </summary>
	Private glfEstruturaAnt As Short              'Captura a estrutura Anterio para ser usado no leave do campo estrutura 
	''' <summary>
	''' Index 0 is unused; from 1, each slot holds a level's description (Campo1), start column in
	''' the mask (Campo2) and character count (Campo3).
	''' </summary>
	Private glfArrayNiveis() As typQualquer      'Array que armazena niveis da Estrutura Salarial
	'Array em cima do qual é feito o recalculo. Array antigo armazena valores iniciais
	Private glfArrayFaixa() As typQualquer
	''' <summary>
	''' Band rows as read before the update, non-zero values only, filled by
	''' MontaContainerAntesSalvar.
	''' </summary>
	Private glfContainerAntesSalvar As SULibrary.clsContainer
	''' <summary>
	''' Bands with their new values, filled after commit by MontaContainerDepoisSalvar using the
	''' same field names as the before container.
	''' </summary>
	Private glfContainerDepoisSalvar As SULibrary.clsContainer
	''' <summary>
	''' Receives both containers after an update; created in Form_Load.
	''' </summary>
	Private glfFxSalProcessadorDadosEsocial As clsFaixaSalarialeSocial

    Public WithEvents mskcdEstrutura As SUControls.ISUMask
    Public WithEvents chklistafuncionario As SUControls.ISUCheckBox
    Public WithEvents optAtualizar As SUControls.ISUOptionButton
    Public WithEvents chkHistorico As SUControls.ISUCheckBox
    Public WithEvents optSimular As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdMotivoReajuste As SUControls.ISUMask
    Public WithEvents mskDtInicioValidade As SUControls.ISUMask
    Public WithEvents optFaixaSalarial As SUControls.ISUOptionButton
    Public WithEvents optPercentualFixo As SUControls.ISUOptionButton
    Public WithEvents optReajusteValor As SUControls.ISUOptionButton
    Public WithEvents txtPcReajusteFixo As SUControls.ISUMask
    Public WithEvents txtValor As SUControls.ISUMask
    Public WithEvents txtcdFaixaSalarial As SUControls.ISUMask
    Public WithEvents txtArredondamento As SUControls.ISUMask

	''' <summary>
	''' Returns the amount to add so locvlNormal reaches the next multiple of locvlFator (taken at
	''' two decimals); 0 when it already is one, when the value is below 0.01, or when the factor is
	''' 0. For 1234.56 with factor 10: 1234.56 / 10 = 123.456, Int gives 123, and 123.46 differs
	''' from 123, so the result is 124 * 10 - 1234.56 = 5.44 and the caller ends at 1240.
	''' </summary>
	Private Function Arredondamento(locvlNormal As Double, locvlFator As Double) As Double
        '.......................................................................................................
        ' Rotina de obtenção do valor arredondamento
        '.......................................................................................................
        Const NomeSUB As String = "Arredondamento" 'Determinar o nome desta função
        '.......................................................................................................
        Dim locvlArred As Double = Format6(locvlFator, "0.00", 0, 0) 'Valor passado como argumento para o arredondamento

        ' A zero factor returns here, before the division below can run.
        If locvlNormal < 0.01 Or locvlArred = 0 Then
            Arredondamento = 0
        ElseIf locvlNormal < locvlArred Then
            ' Values under one step are raised straight to the step: 7 with factor 10 returns 3.
            Arredondamento = locvlArred - locvlNormal
        Else
            Dim locvlInt As Double = Int(locvlNormal / locvlArred)
            ' The quotient is compared at two decimals, so values within half a hundredth of a
            ' step count as multiples: 1230.04 / 10 = 123.004 shows as 123.00 and returns 0.
            If Format6(locvlNormal / locvlArred, "0.00", 0, 0) = locvlInt Then
                Arredondamento = 0
            Else
                ' The difference is kept to four decimals, the precision the percentage path in
                ' Grava also uses.
                Arredondamento = Format6(((locvlInt + 1) * locvlArred) - locvlNormal, "0.0000", 0, 0)
            End If
        End If

    End Function
	''' <summary>
	''' Rebuilds glfArrayNiveis for the structure in mskcdEstrutura from its SalarioEstruturaNivel
	''' rows, then walks glfMascara to fill each level's start column and length. It needs
	''' glfMascara from LeituraEstruturaSalarial, and Impressao reads its result, so Grava calls it
	''' before printing any band.
	''' </summary>
	Private Sub CarregaNiveis()
        '.......................................................................................................
        ' Rotina para montar o codigo da faixa e carregar array com niveis da estrutura
        '.......................................................................................................
        Const NomeSub = "CarregaNiveis"
        '.......................................................................................................
        Dim liContaNivel As Short         'Conta o Nivel da Estrutura Salarial
        Dim liPosicao2 As Short           'Posicao no Campo Destino
        Dim liConta As Short              'Conta as posicoes no campo retorno
        Dim liPosMask As Short            'Captura posição do dado no campo destino de acordo com a máscara
        Dim lsNome As String              'String que guarda o nome da coluna

        Dim rsSalarioEstruturaNivel As DAORecordset  'Nome das tabelas que serao utilizadas

        ' Slot 0 stays empty so level n lives at index n, following cdNivelSalarial order from the
        ' query.
        ReDim glfArrayNiveis(0)

        If Not supCreateRecordset(String.Format("Select * 
            FROM SalarioEstruturaNivel 
            WHERE cdEstruturaSalarial = {0}
            ORDER by cdNivelSalarial", Val(mskcdEstrutura.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset,
        glbPlataforma, rsSalarioEstruturaNivel) Then
            ' On failure the array keeps only slot 0.
            Exit Sub                            'Erro na criação do recordset
        End If

        Try
            Do While rsSalarioEstruturaNivel.EOF = False
                ' Grows the array by one per level row; the position fields stay "0" until the
                ' mask scan below.
                ReDim Preserve glfArrayNiveis(UBound6(glfArrayNiveis, 1) + 1)
                glfArrayNiveis(UBound6(glfArrayNiveis, 1)).Campo1 = rsSalarioEstruturaNivel.Fields("dsNivelSalarial").Value 'Decrição do nivel
                glfArrayNiveis(UBound6(glfArrayNiveis, 1)).Campo2 = "0"            'Posição no Form
                glfArrayNiveis(UBound6(glfArrayNiveis, 1)).Campo3 = "0"            'Quantidade de Caracteres
                rsSalarioEstruturaNivel.MoveNext()
            Loop
        Catch ex As Exception
            ' Exceptions from the read loop are caught here and the mask scan still runs over the
            ' levels read so far.
            rsSalarioEstruturaNivel.Close()
        End Try

        liPosicao2 = 0
        liConta = 0
        ' Scans at most 50 mask characters. For mask XX.XXX.X it records level 1 at column 1
        ' length 2, level 2 at column 4 length 3, and level 3 at column 8 length 1 when Mid
        ' returns an empty string past the end.
        For liContaNivel = 1 To 50
            ' liPosMask is captured only at the first character of a segment, when no X has been
            ' counted yet.
            If liConta = 0 Then
                liPosMask = liContaNivel
            End If
            Select Case UCase$(Mid$(glfMascara, liContaNivel, 1))
                Case "X"
                    liConta = liConta + 1
                Case "."
                    liPosicao2 = liPosicao2 + 1
                    ' Each separator closes one segment into the next level slot, so the structure
                    ' needs a level row for every mask segment.
                    glfArrayNiveis(liPosicao2).Campo2 = liPosMask
                    glfArrayNiveis(liPosicao2).Campo3 = liConta
                    liConta = 0
                Case ""
                    liPosicao2 = liPosicao2 + 1
                    glfArrayNiveis(liPosicao2).Campo2 = liPosMask
                    glfArrayNiveis(liPosicao2).Campo3 = liConta
                    Exit For
                ' Any character other than X or a dot ends the scan without recording the open
                ' segment.
                Case Else
                    Exit For
            End Select
        Next liContaNivel

    End Sub
	''' <summary>
	''' Only validates the check box; ImprimeCabecalho and Impressao read its value.
	''' </summary>
	Public Sub chklistafuncionario_Leave()
        '..............................................................................................................................
        Const NomeSub = "chklistafuncionario_Leave"
        '..............................................................................................................................

        Try
            supValidaCampo(chklistafuncionario)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' History is always generated in update mode, so the option to generate it is disabled.
	''' </summary>
	Public Sub optAtualizar_Click()

        Const NomeSub = "optAtualizar_Click"

        Try

            chkHistorico.Enabled = False

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' History generation is optional only in simulate mode; Grava reads chkHistorico only then.
	''' </summary>
	Public Sub optSimular_Click()
        Const NomeSub = "optSimular_Click"

        Try

            chkHistorico.Enabled = True

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Copies every band row with a non-zero value into the before container. The recordset is left
	''' at EOF, so Grava rewinds it before its own loop; zero-value rows are skipped there too, so
	''' both containers describe the same bands.
	''' </summary>
	Private Sub MontaContainerAntesSalvar(ByVal parSnpFaixaSalarial As DAORecordset)

        ' Clears rows left from a previous run before filling.
        glfContainerAntesSalvar.DeleteAll()

        Do While Not parSnpFaixaSalarial.EOF
            If parSnpFaixaSalarial.Fields("vlFaixaSalarial").Value <> 0 Then
                glfContainerAntesSalvar.Insert()
                glfContainerAntesSalvar.Fields("Faixa").AsString = parSnpFaixaSalarial.Fields("cdFaixaSalarial").Value
                glfContainerAntesSalvar.Fields("VlrRef").AsString = parSnpFaixaSalarial.Fields("vlFaixaSalarial").Value
                glfContainerAntesSalvar.Fields("cdEstruturaSalarial").AsInteger = parSnpFaixaSalarial.Fields("cdEstruturaSalarial").Value
                glfContainerAntesSalvar.Fields("cdGrupoFaixaSalarial").AsInteger = parSnpFaixaSalarial.Fields("cdGrupoFaixaSalarial").Value
                glfContainerAntesSalvar.Fields("nrSequenciaFaixa").AsInteger = parSnpFaixaSalarial.Fields("nrSequenciaFaixa").Value
            End If
            parSnpFaixaSalarial.MoveNext()
        Loop

    End Sub
	''' <summary>
	''' Builds the after container from glfArrayFaixa, taking only entries whose Campo5 was set,
	''' which Grava does only in update mode.
	''' </summary>
	Private Sub MontaContainerDepoisSalvar()
        '..............................................................................................................................
        Const NomeSub = "MontaContainerDepoisSalvar"
        '..............................................................................................................................
        Dim liI As Short
        Dim liTotal As Short

        glfContainerDepoisSalvar.DeleteAll()

        ' Index 0 of glfArrayFaixa is unused, so the loop starts at 1.
        liTotal = UBound6(glfArrayFaixa, 1)

        For liI = 1 To liTotal
            If glfArrayFaixa(liI).Campo5 <> vbNullString And glfArrayFaixa(liI).Campo5 <> "0,0000" Then
                glfContainerDepoisSalvar.Insert()
                glfContainerDepoisSalvar.Fields("Faixa").AsString = glfArrayFaixa(liI).Campo2
                glfContainerDepoisSalvar.Fields("VlrRef").AsString = glfArrayFaixa(liI).Campo5
                glfContainerDepoisSalvar.Fields("cdEstruturaSalarial").AsInteger = glfArrayFaixa(liI).Campo1
                glfContainerDepoisSalvar.Fields("cdGrupoFaixaSalarial").AsInteger = glfArrayFaixa(liI).Campo6
                glfContainerDepoisSalvar.Fields("nrSequenciaFaixa").AsInteger = glfArrayFaixa(liI).Campo4
            End If
        Next liI

    End Sub
	''' <summary>
	''' Runs the whole adjustment: validates the inputs, selects the bands, computes and writes each
	''' new value inside one transaction, prints the report, generates salary history and, in update
	''' mode, hands before and after values to the eSocial processor. Every exit path, the
	''' validation exits included, reaches the Finally block, which clears the form and returns
	''' focus to the motive field.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
        '..............................................................................................................................
        Const NomeSub = "sbbButtonBar_Grava"
        '..............................................................................................................................
        Dim rsFaixaSalarial As DAORecordset
        Dim rsFaixaReajusteSalarial As DAORecordset
        Dim liI As Short
        Dim liTotal As Short
        Dim lsSQL As String
        Dim lsFormatada As String

        Try

            ' Each run starts with only the unused slot 0, so entries from a previous run do not
            ' reach GeraHistorico or the after container.
            ReDim glfArrayFaixa(0)

            ' Nothing is processed when this check returns True.
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                Exit Sub
            End If

            ' A blank motive ends the run with no message; when a motive is present, the start
            ' date must also parse as a date.
            If supCampoPreenchido(mskCdMotivoReajuste) = True Then
                If Not IsDate6(mskDtInicioValidade.FormattedText) Then
                    supSMsgBox("Informe a Data de Início da Validade.", 48)
                    supVoltaCampo(mskDtInicioValidade)
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            ' With no structure code nothing below runs, leaving only the cleanup in Finally.
            If supCampoPreenchido(Me.mskcdEstrutura) = True Then
                'Caso o usuario nao selecione a opcao ou selecione e deixe o campo com 0
                If Me.optPercentualFixo.Checked = False AndAlso Me.optFaixaSalarial.Checked = False AndAlso Me.optReajusteValor.Checked = False Then
                    supSMsgBox("Selecione a opção de Reajuste por Percentual Fixo ou Por Faixa.", 48)
                    supVoltaCampo(Me.optPercentualFixo)
                    Exit Sub
                Else
                    'necessário para diferenciar as opções percentual fixo ou valor
                    If Me.optPercentualFixo.Checked Then
                        ' The fixed percentage and the value must be non-zero, and '0,000000' is
                        ' what their Leave handlers write for an empty field. The per-band option
                        ' needs no typed input because its percentages come from
                        ' FaixaReajusteSalarial.
                        If Me.txtPcReajusteFixo.Text = vbNullString OrElse Me.txtPcReajusteFixo.Text = "0,000000" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                            supVoltaCampo(txtPcReajusteFixo)
                            Exit Sub
                        End If
                    ElseIf Me.optReajusteValor.Checked Then
                        If Me.txtValor.Text = vbNullString OrElse Me.txtValor.Text = "0,000000" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                            supVoltaCampo(txtValor)
                            Exit Sub
                        End If
                    End If

                End If

                'Trecho verifica se um dos dois botões da opção foi selecionado
                If Me.optSimular.Checked = False AndAlso Me.optAtualizar.Checked = False Then
                    supSMsgBox("Selecione a opção de Simular ou Atualizar.", 48)
                    supVoltaCampo(Me.optSimular)
                    Exit Sub
                End If

                'Ampulheta enquanto processa
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                'Tabelas que serao utilizadas neste form
                CarregaNiveis()

                ' The level layout was loaded just above because Impressao needs it for every
                ' band; everything else runs only when the Grava action is authorized for this
                ' menu.
                If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then

                    ' Opens report 112 with the company name and reference month; a False return
                    ' ends the run before any query or transaction.
                    If supInicializaRelatorio(112, "<@" & modComum.glbNomeEmpresa & "@><@" & Format6(modComum.glbDtRef, "mm" & "/" & "yyyy", 0, 0) & "@>", Nothing) = False Then Exit Sub
                    lsSql = "SELECT * FROM SalarioFaixa"
                    ' A blank band code selects every band of the structure. Otherwise only bands
                    ' whose unmasked code starts with the typed code and that sit on the last
                    ' level are selected; single quotes are doubled so the code stays inside the
                    ' SQL literal.
                    If Trim$(txtcdFaixaSalarial.Text) = vbNullString Then
                        lsSql = lsSql & " WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text)
                    Else
                        lsSql = lsSql & String.Format(" WHERE cdEstruturaSalarial = {0} 
                        AND cdFaixaSalarial Like '{1}%' 
                        AND nrNivelSalarial = {2}", Val(mskcdEstrutura.Text), Replace(supTiraMascara(txtcdFaixaSalarial.Text, glfRetorno), "'", "''"), glfUltimoNivel)
                    End If

                    ' Ordering by code keeps bands that share a level prefix next to each other,
                    ' so Impressao prints each set of level headings once.
                    lsSql = lsSql & " ORDER BY cdEstruturaSalarial, cdFaixaSalarial"

                    If Not supCreateRecordset(lsSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset,
                    glbPlataforma, rsFaixaSalarial) Then Exit Sub

                    ' The fixed percentage is read once. For the other options the whole
                    ' FaixaReajusteSalarial table is opened for ProcuraPercentualFaixa, which
                    ' rewinds it after each lookup.
                    If Me.optPercentualFixo.Checked Then
                        glfPercentual = Me.txtPcReajusteFixo.Text
                    Else
                        lsSQL = "FaixaReajusteSalarial"
                        If Not supCreateRecordset(lsSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset,
                            glbPlataforma, rsFaixaReajusteSalarial) Then Exit Sub
                    End If

                    'Inicio da Transacao
                    supBeginTrans()
                    Try

                        'Trecho responsável pela montagem de condição para quebra de faixa
                        glfQuebraFaixa = Space(50)

                        If Not Me.optSimular.Checked Then
                            'Agora é capturado a estrutura em que o processo está antes da alteração para envio do evento de S1050 para os softwares homoligados
                            'Esses valores serão enviados como sendo os valores anteriores, ou seja, antes da alteração
                            MontaContainerAntesSalvar(rsFaixaSalarial)
                        End If
                        ' MontaContainerAntesSalvar leaves the recordset at EOF in update mode, so
                        ' it is rewound here; in simulate mode it has not moved yet.
                        rsFaixaSalarial.MoveFirst()
                        Do While Not rsFaixaSalarial.EOF
                            ' A cancelled report leaves the loop; the bands already updated still
                            ' go through history generation and commit below.
                            If glbRelatorioCancelado Then Exit Do

                            'caso nao tenha nivel nao modifica a faixa
                            If rsFaixaSalarial.Fields("vlFaixaSalarial").Value = 0 Then
                                ' Zero-value bands are left untouched: not updated, printed,
                                ' logged, stored in glfArrayFaixa or passed to history generation.
                                rsFaixaSalarial.MoveNext()
                                Continue Do
                            End If

                            ' When glbSaltouPagina is set, the column header is printed again
                            ' before this band.
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If

                            'Captura o percentual baseado na Faixa
                            If Me.optFaixaSalarial.Checked Then
                                ' Sets glfPercentual for this band's current value; it is 0 when
                                ' no row of the table covers the value.
                                ProcuraPercentualFaixa(rsFaixaReajusteSalarial, rsFaixaSalarial.Fields("vlFaixaSalarial").Value)
                            End If

                            ' Both work values are reset for each band so nothing carries over
                            ' from the previous one.
                            glfVlSimulado = 0
                            glfVlFaixaSalAux = 0
                            glfVlFaixaSal = rsFaixaSalarial.Fields("vlFaixaSalarial").Value 'captura o valor antigo da faixa para ser impresso posteriormente
                            glfVlFaixaSalAux = rsFaixaSalarial.Fields("vlFaixaSalarial").Value 'capturar o valor de referencia

                            'Atribui o valor reajustado 
                            If Me.optReajusteValor.Value Then
                                ' The fixed-amount option adds txtValor and keeps two decimals.
                                ' The percentage path keeps four: 2000 at 4.3% gives 2000 + 86 =
                                ' 2086.0000.
                                glfVlSimulado = funFormataValor(rsFaixaSalarial.Fields("vlFaixaSalarial").Value + Me.txtValor.Text, 2)
                            Else
                                glfVlSimulado = funFormataValor(rsFaixaSalarial.Fields("vlFaixaSalarial").Value + (rsFaixaSalarial.Fields("vlFaixaSalarial").Value * glfPercentual / 100), 4)
                            End If

                            'caso exista arredondamento deve somar o arredondamento
                            If Me.txtArredondamento.Text <> vbNullString And Me.txtArredondamento.Text <> "0,00" Then
                                ' Rounding is added on top of the adjusted value: 2086 with a step
                                ' of 50 is 41.72 steps, so 42 * 50 - 2086 = 14 is added and the
                                ' band becomes 2100.
                                glfVlSimulado = glfVlSimulado + Arredondamento(glfVlSimulado, txtArredondamento.Text)
                            End If

                            ' In update mode the new value moves to glfVlFaixaSalAux and
                            ' vlSimulado is written as 0, clearing any earlier simulation.
                            If Me.optAtualizar.Value Then
                                glfVlFaixaSalAux = glfVlSimulado
                                glfVlSimulado = 0
                            End If

                            ' Appends one entry per processed band; GeraHistorico and
                            ' MontaContainerDepoisSalvar read these fields later.
                            ReDim Preserve glfArrayFaixa(UBound6(glfArrayFaixa, 1) + 1)
                            glfArrayFaixa(UBound6(glfArrayFaixa, 1)).Campo1 = rsFaixaSalarial.Fields("cdEstruturaSalarial").Value          'Vai ser utilizado mais abaixo
                            glfArrayFaixa(UBound6(glfArrayFaixa, 1)).Campo2 = rsFaixaSalarial.Fields("cdFaixaSalarial").Value             'Vai ser utilizado mais abaixo
                            'Esse campo era colocado o cdFaixaSalarialPerc que não é importante para o processamento, por isso foi trocado.
                            glfArrayFaixa(UBound6(glfArrayFaixa, 1)).Campo4 = rsFaixaSalarial.Fields("nrSequenciaFaixa").Value           'Vai ser utilizado mais abaixo
                            'Novo campo dando valor do grupo da faixa que será utilizado no eSocial
                            glfArrayFaixa(UBound6(glfArrayFaixa, 1)).Campo6 = rsFaixaSalarial.Fields("cdGrupoFaixaSalarial").Value

                            ' The log shows glfPercentual unless the fixed option is selected, in
                            ' which case the typed percentage text is logged instead.
                            supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT SalarioFaixa - Motivo do Reajuste:" _
                                                                & Me.mskCdMotivoReajuste.Text & " " _
                                                                & mskCdMotivoReajuste.Description & " ;Estrutura:" _
                                                                & Me.mskcdEstrutura.Text _
                                                                & If(Me.optPercentualFixo.Value = False, " ;Por Faixa:" & glfPercentual, " ;Por Percentual:" & Me.txtPcReajusteFixo.Text) _
                                                                & " % ;Arredondamento:" & Me.txtArredondamento.Text _
                                                                & " ;Faixa: " & rsFaixaSalarial.Fields("cdFaixaSalarial").Value _
                                                                & " ;Valor Faixa:" & rsFaixaSalarial.Fields("vlFaixaSalarial").Value)


                            'Seta o valor de Referencia
                            If Me.optReajusteValor.Checked Then
                                ' The new value is recomputed from the stored band value with the
                                ' same rules, so glfVlFaixaSalAux holds it in both modes; in
                                ' update mode it is the value written and kept in Campo5.
                                glfVlFaixaSalAux = Format6(rsFaixaSalarial.Fields("vlFaixaSalarial").Value + Me.txtValor.Text, "0.00", 0, 0)
                            Else
                                glfVlFaixaSalAux = funFormataValor(rsFaixaSalarial.Fields("vlFaixaSalarial").Value + (rsFaixaSalarial.Fields("vlFaixaSalarial").Value * glfPercentual / 100), 4)
                            End If

                            ' Same rounding step as above, applied to the recomputed value.
                            If Me.txtArredondamento.Text <> vbNullString AndAlso Me.txtArredondamento.Text <> "0,00" Then
                                glfVlFaixaSalAux = glfVlFaixaSalAux + Arredondamento(glfVlFaixaSalAux, txtArredondamento.Text)
                            End If

                            ' vlSimulado is always written: the simulated value in simulate mode,
                            ' 0 in update mode. supConverteNumeroFormatoAmericano renders the
                            ' number in American format for the SQL text.
                            lsSQL = String.Format("UPDATE SalarioFaixa SET 
                        vlSimulado = {0}", supConverteNumeroFormatoAmericano(glfVlSimulado))

                            'Verifica se a checkbox esta marcada
                            If Me.optSimular.Checked Then
                                ' Simulate only stamps the simulated start date; the month/year
                                ' text gets day 01 prepended and is reformatted as mm/dd/yyyy.
                                lsSQL = lsSQL & String.Format(",dtInicioSimulado = '{0}'", Format6("01/" & mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0))
                            Else
                                'Vai ser utilizado em cima da faixa posteriormente para passar para o eSocial
                                glfArrayFaixa(UBound6(glfArrayFaixa, 1)).Campo5 = supConverteNumeroFormatoAmericano(glfVlFaixaSalAux)
                                ' Update writes the effective value, the start date (same day-01
                                ' conversion) and the motive code.
                                lsSQL = lsSQL & String.Format(",vlFaixaSalarial = {0}
                            ,dtInicioValidade = '{1}'
                            ,cdMotivoReajuste = {2} ", supConverteNumeroFormatoAmericano(glfVlFaixaSalAux), Format6("01/" & mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0), Val(mskCdMotivoReajuste.Text))
                            End If

                            ' The row is matched by structure and full band code, both taken from
                            ' the current recordset row.
                            lsSQL = lsSQL & String.Format("WHERE cdEstruturaSalarial = {0}
                            AND cdFaixaSalarial = '{1}'", rsFaixaSalarial.Fields("cdEstruturaSalarial").Value, rsFaixaSalarial.Fields("cdFaixaSalarial").Value)

                            ' Runs the statement without a result set; a False return leaves the
                            ' sub at once.
                            If Not supCreateRecordset(lsSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suNoInconsistent, glbPlataforma) Then
                                Exit Sub
                            End If

                            'Log para geração dos eventos do eSocial
                            eSocial_LogParametrosCalculo_Grava("Reajuste Salarial", "ALT SALARIOFAIXA - cdEstruturaSalarial:" & rsFaixaSalarial.Fields("cdEstruturaSalarial").Value & _
                                                               ";cdFaixaSalarial:" & rsFaixaSalarial.Fields("cdFaixaSalarial").Value)

                            ' Prints this band after its row was updated, using the values
                            ' computed above.
                            Impressao(rsFaixaSalarial)

                            rsFaixaSalarial.MoveNext()
                        Loop

                        ' Progress window shown during history generation;
                        ' InstanciaProgressoDestroi in Finally removes it on every path.
                        InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico Salarial", "", "", "", False)

                        ' History is required in update mode and optional in simulate mode; a
                        ' failure in either rolls back every band update made in this run.
                        If Me.optSimular.Value = False Then
                            'Foi selecionado a Opção Atualizar
                            If Not GeraHistorico() Then
                                supRollback()
                                Exit Sub
                            End If
                        Else
                            'Foi selecionado a Opção Simular
                            If chkHistorico.Checked Then
                                If Not GeraHistorico() Then
                                    supRollback()
                                    Exit Sub
                                End If
                            End If
                        End If

                        DeletaFiltroResultadoCod(0, 0, 11)
                        supCommitTrans()

                    Catch ex As Exception
                        ' Any exception inside the transaction rolls it back and is rethrown to
                        ' the outer handler, which reports it through supTrataErro.
                        supRollback()
                        'Erro de SGDB
                        Throw
                    End Try
                    'Fim da transacao

                    'Montando o container depois da atualização
                    If Not Me.optSimular.Value Then
                        ' After commit, update mode gathers the written values and passes them,
                        ' together with the values captured before the loop, to the eSocial
                        ' processor.
                        MontaContainerDepoisSalvar()
                        glfFxSalProcessadorDadosEsocial.PorcessarDadosFaixaSalarial(glfContainerAntesSalvar, glfContainerDepoisSalvar)
                    End If
                    ' Closes the report opened by supInicializaRelatorio.
                    supFinalizaRelatorio(Nothing)
                End If
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' Cleanup runs on every path, early Exit Sub calls included: progress window,
            ' recordsets, form fields, focus and mouse pointer.
            InstanciaProgressoDestroi()
            'Libera o recordset a ser utilizado na transacao
            If rsFaixaSalarial IsNot Nothing Then rsFaixaSalarial.Close()
            If rsFaixaReajusteSalarial IsNot Nothing Then rsFaixaReajusteSalarial.Close()
            ' Limpa_form runs after every attempt, successful or not, so all inputs must be
            ' entered again for the next run.
            Limpa_form()

            'Agenda de Focos
            supVoltaCampo(mskCdMotivoReajuste)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
	''' <summary>
	''' Opens the calendar seeded with the reference date and writes the chosen date back as
	''' month/year. Outside the desktop environment no calendar is shown, so the field receives the
	''' reference month.
	''' </summary>
	Public Sub mskDtInicioValidade_ButtonClick()
        '..............................................................................................................................
        Const NomeSub = "mskDtInicioValidade_ButtonClick" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            modComum.glbdtCalendario = CDate6(modComum.glbDtRef)

            'Se for ASPNET nao passar paramentos
            If supAmbienteDesktop() Then
                ' Places the calendar at the field's lower-right corner, relative to the form's
                ' position.
                modComum.glbTopCalendario = CObj(Me.Form).Top + CObj(mskDtInicioValidade).Top + CObj(mskDtInicioValidade).Height
                modComum.glbLeftCalendario = CObj(Me.Form).Left + CObj(mskDtInicioValidade).Left + CObj(mskDtInicioValidade).Width
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            End If

            Me.mskDtInicioValidade.Text = Format6(modComum.glbdtCalendario, "mm" & "/" & "yyyy", 0, 0)
            supVoltaCampo(mskDtInicioValidade)
            ' Tabs out so the field's Leave validation runs on the picked value.
            modRotinas.SendKeys("{TAB}", False)
        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' Fills the structure code from the lookup and tabs out so mskcdEstrutura_Leave loads its mask
	''' and levels; with no selection, focus just returns to the field.
	''' </summary>
	Public Sub mskcdEstrutura_ButtonClick()
        '..............................................................................................................................
        Const NomeSub = "mskcdEstrutura_ButtonClick" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            ConsultaTabela("SalarioEstrutura", "")

            If glbItemSelect <> vbNullString Then
                Me.mskcdEstrutura.Text = glbItemSelect
                supVoltaCampo(mskcdEstrutura)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdEstrutura)
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Sets the shared lookup globals for MotivoEvolucao, excluding rows with inSistema = 'S', the
	''' same filter LeituraMotivoReajuste applies; a picked code gets its description before tabbing
	''' on.
	''' </summary>
	Public Sub mskCdMotivoReajuste_ButtonClick()
        Const NomeSub = "mskCdMotivoReajuste_ButtonClick" 'Nome da rotina para erros e seguranca

        Try

            glbTituloConsulta = "Motivo da Evolução"
            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo][DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"
            glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
            glbNomeDatabase = ""
            ' This lookup uses the connection in glbDataBaseODBC, not the company database that
            ' the salary tables use.
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> vbNullString Then
                Me.mskCdMotivoReajuste.Text = glbItemSelect
                LeituraMotivoReajuste()
                modRotinas.SendKeys("{tab}", False)
            Else
                supVoltaCampo(mskCdMotivoReajuste)
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Passes the structure code in glbParametro to the band lookup and shows the picked code with
	''' the structure's mask.
	''' </summary>
	Public Sub txtcdFaixaSalarial_ButtonClick()
        '..............................................................................................................................
        Const NomeSub = "txtcdFaixaSalarial_ButtonClick" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            glbParametro = Val(Me.mskcdEstrutura.Text)
            ConsultaTabela("SalarioFaixa", "")
            If glbItemSelect <> vbNullString Then
                Me.txtcdFaixaSalarial.Text = supEditaMascara(glbItemSelect, glfMascara)
                supVoltaCampo(txtcdFaixaSalarial)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(txtcdFaixaSalarial)
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Clears the form and puts focus on the motive field, the first input Grava checks.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
        '..............................................................................................................................
        Const NomeSub = "sbbButtonBar_Limpa" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            Limpa_form()
            supVoltaCampo(mskCdMotivoReajuste)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Requires Empresa.dtFolha to hold a date. Otherwise it warns, sends Ctrl+F4 to close the form
	''' and returns before the containers and the eSocial processor are created, objects that Grava
	''' depends on.
	''' </summary>
	Public Sub Form_Load()
        '.......................................................................................................
        Const NomeSub = "Form_load"
        '.......................................................................................................
        Dim rsEmpresa As DAORecordset    'Nome do recordset

        Try

            ajustaPropriedadesPadrao(Me.Form)

            'Tabela Empresa
            If Not supCreateRecordset("Empresa", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset,
            glbPlataforma, rsEmpresa) Then
                Exit Sub  'Erro na criação do recordset
            End If

            Try
                If Not rsEmpresa.EOF Then
                    If Not IsDate6(rsEmpresa.Fields("dtFolha").Value) Then
                        supSMsgBox("Data da folha não cadastrada.", 48)
                        ' Ctrl+F4 closes the form; the Finally below still closes the recordset.
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    Else
                        Me.glfDtReajuste = rsEmpresa.Fields("dtFolha").Value
                    End If
                Else
                    supSMsgBox("Data da folha não cadastrada.", 48)
                    modRotinas.SendKeys("^{F4}", False)
                    Exit Sub
                End If
            Finally
                rsEmpresa.Close()
            End Try

            ' The start date defaults to the reference month in mm/yyyy, the form the date field
            ' and Grava work with.
            Me.mskDtInicioValidade.Text = Format6(modComum.glbDtRef, "mm" & "/" & "yyyy", 0, 0)

            glfContainerAntesSalvar = New SULibrary.clsContainer()
            glfContainerDepoisSalvar = New SULibrary.clsContainer()
            glfFxSalProcessadorDadosEsocial = New clsFaixaSalarialeSocial()
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' For each band in glfArrayFaixa, generates salary history for active employees placed in that
	''' band, then for active employees whose function movement covering the reference date is in
	''' that band. Returns False on the first failed query or GeraHistoricoSalarial call so Grava
	''' can roll back; because the return type is Short, True and False come back as -1 and 0.
	''' </summary>
	Private Function GeraHistorico() As Short
        '.......................................................................................................
        Const NomeSub = "GeraHistorico"
        '.......................................................................................................
        Dim rsDadosFunc As DAORecordset
        Dim liI As Short
        Dim liTotal As Short
        Dim lsFaixa As String

        liTotal = UBound6(glfArrayFaixa, 1)
        For liI = 1 To liTotal
            ' An empty structure code ends the scan.
            If glfArrayFaixa(liI).Campo1 = vbNullString Then Exit For
            'Busca o codigo formatado
            lsFaixa = supEditaMascara(glfArrayFaixa(liI).Campo2, glfMascara)
            lsFaixa = supTiraMascara(lsFaixa, glfRetorno)


            ' Employees match a band through structure, group and sequence, not through the band
            ' code itself; employees with dtRescisao set are excluded.
            If Not supCreateRecordset(String.Format("SELECT 
                    Funcionario.cdMatricula
                	,Funcionario.sqContrato
                	,Funcionario.cdCargo
                	,Funcionario.nrSequenciaFaixa
                	,Funcionario.tpPagamento
                	,cdFuncaoCargo
                	,Funcionario.cdGrupoFaixaSalarial
                	,Funcionario.cdEstruturaSalarial
                	,nrNivelCargo
                FROM Funcionario
                	,SalarioFaixa
                WHERE SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial
                	AND SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial
                	AND SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa
                	AND SalarioFaixa.cdEstruturaSalarial = {0}
                	AND SalarioFaixa.cdFaixaSalarial = '{1}'
                	AND FUNCIONARIO.dtRescisao IS NULL", glfArrayFaixa(liI).Campo1, lsFaixa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsDadosFunc) Then
                Return False
            End If

            Try
                Do While Not rsDadosFunc.EOF
                    'glfFormOrigem é utilizada para tornar a atualizacao on-line aqui e nao monstrar mensagns urgentes
                    'e para nao forcar estas atualizacoes a fecharem o form do processo
                    glfFormOrigem = Me.Form.Name
                    ' The simulate flag is passed through CShort, so -1 in simulate mode and 0 in
                    ' update mode; the motive and the start month come from the form.
                    If Not GeraHistoricoSalarial(rsDadosFunc.Fields("cdMatricula").Value, rsDadosFunc.Fields("sqContrato").Value, modComum.glbDtRef, rsDadosFunc.Fields("cdCargo").Value,
                                             rsDadosFunc.Fields("nrNivelCargo").Value, rsDadosFunc.Fields("cdFuncaoCargo").Value, mskCdMotivoReajuste.Text, 0,
                                             rsDadosFunc.Fields("nrSequenciaFaixa").Value, rsDadosFunc.Fields("cdGrupoFaixaSalarial").Value,
                                                rsDadosFunc.Fields("cdEstruturaSalarial").Value, mskDtInicioValidade.FormattedText, "", False,
                                                 rsDadosFunc.Fields("tpPagamento").Value, CShort(Me.optSimular.Value), 4, False, 0, False) Then
                        rsDadosFunc.Close()
                        Return False
                    End If
                    glfFormOrigem = ""
                    rsDadosFunc.MoveNext()
                Loop
            Finally
                rsDadosFunc.Close()
            End Try

            'verifica se existe alguma movimentação de função no período para geração do histórico
            If Not supCreateRecordset(String.Format("SELECT MovimentoFuncao.cdMatricula
                	,MovimentoFuncao.sqContrato
                	,MovimentoFuncao.cdFuncao
                	,MovimentoFuncao.nrSequenciaFaixa
                	,MovimentoFuncao.tpPagamentoFuncao
                	,MovimentoFuncao.cdFuncaoCargo
                	,MovimentoFuncao.cdGrupoFaixaSalarial
                	,MovimentoFuncao.cdEstruturaSalarial
                	,MovimentoFuncao.nrNivelCargo
                FROM MovimentoFuncao
                	,SalarioFaixa
                	,Funcionario
                WHERE SalarioFaixa.cdEstruturaSalarial = MovimentoFuncao.cdEstruturaSalarial
                	AND SalarioFaixa.cdGrupoFaixaSalarial = MovimentoFuncao.cdGrupoFaixaSalarial
                	AND SalarioFaixa.nrSequenciaFaixa = MovimentoFuncao.nrSequenciaFaixa
                	AND SalarioFaixa.cdEstruturaSalarial = {0}
                	AND funcionario.cdMatricula = MOVIMENTOFUNCAO.CdMatricula
                	AND FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato
                	AND FUNCIONARIO.dtRescisao IS NULL
                	AND '{1}' BETWEEN MovimentoFuncao.dtInicio AND MovimentoFuncao.dtFim
                	AND SalarioFaixa.cdFaixaSalarial = '{2}'", glfArrayFaixa(liI).Campo1, Format6(modComum.glbDtRef, "MM/DD/YYYY", 0, 0), lsFaixa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsDadosFunc) Then
                Return False
            End If

            ' Second pass over function movements whose dtInicio to dtFim period contains the
            ' reference date, formatted MM/DD/YYYY. These rows pass cdFuncao in the cargo position
            ' and True in the fourteenth argument, unlike the first pass.
            Try
                Do While Not rsDadosFunc.EOF
                    'glfFormOrigem é utilizada para tornar a atualizacao on-line aqui e nao monstrar mensagns urgentes
                    'e para nao forcar estas atualizacoes a fecharem o form do processo
                    glfFormOrigem = Me.Form.Name
                    If Not GeraHistoricoSalarial(rsDadosFunc.Fields("cdMatricula").Value, rsDadosFunc.Fields("sqContrato").Value, modComum.glbDtRef, rsDadosFunc.Fields("cdFuncao").Value,
                                             rsDadosFunc.Fields("nrNivelCargo").Value, rsDadosFunc.Fields("cdFuncaoCargo").Value, mskCdMotivoReajuste.Text, 0,
                                             rsDadosFunc.Fields("nrSequenciaFaixa").Value, rsDadosFunc.Fields("cdGrupoFaixaSalarial").Value,
                                                rsDadosFunc.Fields("cdEstruturaSalarial").Value, mskDtInicioValidade.FormattedText, "", True,
                                                 rsDadosFunc.Fields("tpPagamentoFuncao").Value, CShort(Me.optSimular.Value), 4, False, 0, False) Then
                        rsDadosFunc.Close()
                        Return False
                    End If
                    glfFormOrigem = ""
                    rsDadosFunc.MoveNext()
                Loop
            Finally
                rsDadosFunc.Close()
            End Try

        Next liI

        glfFormOrigem = ""
        Return True
    End Function
	''' <summary>
	''' Prints one band line with the old value, percentage, new value and, optionally, its
	''' employees. When the band's level prefix differs from the last printed band, it first prints
	''' a blank line and a heading for each upper level that changed, read from SalarioFaixa by the
	''' prefix code. It relies on glfArrayNiveis from CarregaNiveis and on the values Grava left in
	''' the glf value fields.
	''' </summary>
	Private Sub Impressao(ByVal parFaixaSalarial As DAORecordset)
        '..............................................................................................................................
        Const NomeSub = "Impressao"
        '..............................................................................................................................
        Dim rsSalarioFaixa As DAORecordset
        Dim rsNIVEL As DAORecordset
        Dim liI As Short    'Contador
        Dim liCodFaixa As String
        Dim lsNivel As String
        Dim liCdFunc As Short
        Dim liCodAnt As String

        'Inicializa
        glfLinha = Space(150)

        ' The band code in masked form, so the mask positions in glfArrayNiveis index straight
        ' into it.
        liCodFaixa = supEditaMascara(CStr(parFaixaSalarial.Fields("cdFaixaSalarial").Value), glfMascara)

        'Para não imprimir a mesma faixa várias vezes
        If Mid$(glfQuebraFaixa, 1, Val(glfArrayNiveis(glfUltimoNivel - 1).Campo2) + Val(glfArrayNiveis(glfUltimoNivel - 1).Campo3) + 1) = Mid$(liCodFaixa, 1, Val(glfArrayNiveis(glfUltimoNivel - 1).Campo2) + Val(glfArrayNiveis(glfUltimoNivel - 1).Campo3) + 1) Then
            'mesma quebra, nao imprime os niveis novamente
        Else
            supImprimeLinha(String6(132, " "), "")
            For liI = 1 To UBound6(glfArrayNiveis, 1)
                ' The last level is the band itself, printed below, so it gets no heading; a level
                ' whose segment matches the last printed code was already headed and is skipped
                ' too.
                If liI = glfUltimoNivel Then
                ElseIf Mid$(glfQuebraFaixa, Val(glfArrayNiveis(liI).Campo2), Val(glfArrayNiveis(liI).Campo3)) = Mid$(liCodFaixa, Val(glfArrayNiveis(liI).Campo2), Val(glfArrayNiveis(liI).Campo3)) Then
                Else
                    lsNivel = "SELECT * 
                            FROM SalarioFaixa
                            WHERE cdEstruturaSalarial = {0} 
                                AND cdFaixaSalarial = '{1}'"

                    ' Each heading looks up the band whose code is the prefix ending at that
                    ' level: for XX.XXX.X, level 1 uses the first 2 characters and level 2 the
                    ' first 6, unmasked before the query.
                    If supCreateRecordset(String.Format(lsNivel,
                    Val(mskcdEstrutura.Text), supTiraMascara(Mid$(liCodFaixa, 1, Val(glfArrayNiveis(liI).Campo2) + Val(glfArrayNiveis(liI).Campo3) - 1), liCdFunc)), 0,
                     modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsNIVEL) Then
                        Try
                            If rsNIVEL.EOF Then
                                ' A missing parent row or a failed query prints an empty line in
                                ' its place.
                                glfLinha = ""
                            ElseIf liI = 1 Then
                                ' Headings are indented one space per level; level 1 shows the raw
                                ' code and deeper levels the masked code.
                                glfLinha = Space(liI) & rsNIVEL.Fields("cdFaixaSalarial").Value & " - " & rsNIVEL.Fields("dsFaixaSalarial").Value
                            Else
                                glfLinha = Space(liI) & supEditaMascara(rsNIVEL.Fields("cdFaixaSalarial").Value, glfMascara) & " - " & rsNIVEL.Fields("dsFaixaSalarial").Value
                            End If
                        Finally
                            rsNIVEL.Close()
                        End Try
                    Else
                        glfLinha = ""
                    End If
                    supImprimeLinha(glfLinha, "")
                End If
            Next liI
            ' Remembers this band so the next band with the same prefix skips the headings.
            glfQuebraFaixa = liCodFaixa
        End If

        glfLinha = Space(150)

        'Impressão da Faixa
        supMontaLinha(glfLinha, Mid$(liCodFaixa, 1, 28) & " - " & Mid$(parFaixaSalarial.Fields("dsFaixaSalarial").Value, 1, 20), 50, "E", 1)
        ' Code (28 characters) and description (20) fill columns 1 to 50; the old value goes
        ' right-aligned in 16 columns from 53, the percentage in 11 from 71 and the new value in
        ' 16 from 80, matching ImprimeCabecalho. Simulate leaves the stored value unchanged, so it
        ' is read from the row; update uses the value captured before the UPDATE.
        If Me.optSimular.Checked Then
            supMontaLinha(glfLinha, Format6(Format6(CDbl(parFaixaSalarial.Fields("vlFaixaSalarial").Value), "###" & "," & "###" & "," & "##0" & "." & "0000", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), 16, "D", 53)
        Else
            supMontaLinha(glfLinha, Format6(Format6(glfVlFaixaSal, "###" & "," & "###" & "," & "##0" & "." & "0000", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), 16, "D", 53)
        End If
        ' glfPercentual is printed with six decimals, whatever option was used.
        supMontaLinha(glfLinha, Format6(Format6(glfPercentual, "###0" & "." & "000000", 0, 0), "@@@@@@@@@@@", 0, 0), 11, "D", 71)
        ' The new value is glfVlSimulado in simulate mode and glfVlFaixaSalAux in update mode,
        ' since Grava zeroes the former when updating.
        If Me.optSimular.Checked Then
            supMontaLinha(glfLinha, Format6(Format6(glfVlSimulado, "###" & "," & "###" & "," & "##0" & "." & "0000", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), 16, "D", 80)
        Else
            supMontaLinha(glfLinha, Format6(Format6(glfVlFaixaSalAux, "###" & "," & "###" & "," & "##0" & "." & "0000", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), 16, "D", 80)
        End If

        ' Without the employee list, the band line is printed alone.
        If Me.chklistafuncionario.Checked = False Then
            supImprimeLinha(glfLinha, "")
            glfLinha = Space(150)
            Exit Sub
        End If

        'Funcionários da Faixa em questão
        If Not supCreateRecordset(String.Format("SELECT 
            	Funcionario.CdMatricula
            	,Funcionario.SqContrato
            	,Pessoa.NmFuncionario
            FROM Funcionario
            	,Pessoa
            	,SalarioFaixa
            WHERE Funcionario.CdPessoa = Pessoa.CdPessoa
            	AND SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial
            	AND SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial
            	AND SalarioFaixa.cdEstruturaSalarial = '{0}'
            	AND SalarioFaixa.cdFaixaSalarial = '{1}'
            	AND SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa
            	AND (dtRescisao IS NULL OR dtRescisao >= '{2}')
            UNION
            SELECT 
            	Funcionario.CdMatricula
            	,Funcionario.SqContrato
            	,Pessoa.NmFuncionario
            FROM Funcionario
            	,MovimentoFuncao
            	,Pessoa
            	,SalarioFaixa
            WHERE Funcionario.cdMatricula = MovimentoFuncao.cdMatricula
            	AND Funcionario.sqContrato = MovimentoFuncao.sqContrato
            	AND Funcionario.CdPessoa = Pessoa.CdPessoa
            	AND (dtRescisao IS NULL OR dtRescisao >= '{3}')
            	AND SalarioFaixa.cdEstruturaSalarial = MovimentoFuncao.cdEstruturaSalarial
            	AND SalarioFaixa.cdGrupoFaixaSalarial = MovimentoFuncao.cdGrupoFaixaSalarial
            	AND SalarioFaixa.cdEstruturaSalarial = '{4}'
            	AND SalarioFaixa.cdFaixaSalarial = '{5}'
            	AND SalarioFaixa.nrSequenciaFaixa = MovimentoFuncao.nrSequenciaFaixa
            	AND Funcionario.nrSequenciaFaixa = MovimentoFuncao.nrSequenciaFaixa", parFaixaSalarial.Fields("cdEstruturaSalarial").Value, _
                parFaixaSalarial.Fields("cdFaixaSalarial").Value, Format6(modComum.glbDtRef, "mm" & "/" & "dd" & "/" & "yyyy", 0, 0), Format6(modComum.glbDtRef, "mm" & "/" & "dd" & "/" & "yyyy", 0, 0), _
                parFaixaSalarial.Fields("cdEstruturaSalarial").Value, parFaixaSalarial.Fields("cdFaixaSalarial").Value), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsSalarioFaixa) Then
            'erro na criacao do recordset
            Exit Sub
        End If

        ' The query lists employees in the band who are active or terminated on or after the
        ' reference date, plus those reaching the band through MovimentoFuncao; UNION drops rows
        ' repeated across the two parts.
        Try
            glfContador = 0
            Do While Not rsSalarioFaixa.EOF
                ' The first employee shares the band line; later ones start on a blank line.
                If glfContador = 0 Then
                    glfContador = 1
                Else
                    glfLinha = Space(150)
                End If
                ' Registration padded to 7 characters, then '/', the contract and the name padded
                ' to 40 columns; RTrim and the 50-column slot at column 97 keep the line within
                ' 150 characters.
                Dim lsLinha = Format6(rsSalarioFaixa.Fields("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & rsSalarioFaixa.Fields("sqContrato").Value & " " & rsSalarioFaixa.Fields("nmFuncionario").Value & Space(40 - Len6(CStr(rsSalarioFaixa.Fields("nmFuncionario").Value)))
                'Evita o estouro da string em mais de 150 
                'caracteres devido a descrição da pessoa
                supMontaLinha(glfLinha, RTrim(lsLinha), 50, "E", 97)
                supImprimeLinha(glfLinha, "")
                rsSalarioFaixa.MoveNext()
            Loop

            ' Each employee line, the band line included with the first, was printed in the loop;
            ' only a band with no employees still needs its line printed here.
            If glfContador = 1 Then
                Exit Sub
            End If
            supImprimeLinha(glfLinha, "")
        Finally
            rsSalarioFaixa.Close()
        End Try

    End Sub
	''' <summary>
	''' Prints the run summary (motive, rounding, mode), a blank line and the column titles, placed
	''' to line up with the band lines Impressao builds; the Funcionários title appears only when
	''' the list is requested.
	''' </summary>
	Private Sub ImprimeCabecalho()
        '..............................................................................................................................
        Const NomeSub = "ImprimeCabecalho"
        '..............................................................................................................................

        'Inicializa
        glfLinha = Space(150)
        'Impressão do Cabeçalho com os campos: Motivo, Arredondamento e Processo 
        supMontaLinha(glfLinha, "Motivo: ", 8, "E", 1)
        ' Motive code right-aligned in two columns from column 9, followed by a dash and its
        ' description.
        supMontaLinha(glfLinha, Val(Me.mskCdMotivoReajuste.Text), 2, "D", 9)
        supMontaLinha(glfLinha, "-", 1, "E", 11)
        supMontaLinha(glfLinha, mskCdMotivoReajuste.Description, 20, "E", 12)
        supMontaLinha(glfLinha, "Arredondamento: ", 16, "D", 35)
        supMontaLinha(glfLinha, Me.txtArredondamento.Text, 15, "E", 52)
        supMontaLinha(glfLinha, "Processo: ", 10, "D", 70)
        supMontaLinha(glfLinha, If(Me.optSimular.Value, "Simular", "Atualizar"), 9, "E", 80)
        supImprimeLinha(glfLinha, "")

        'Vão ser impressos espaços em branco de acordo com a segunda linha do cabeçalho no relatório oficial
        supImprimeLinha(String6(132, " "), "")

        'Impressão das colunas Faixas, Valor, %, Reajustado e Funcionários
        supMontaLinha(glfLinha, "Faixas", 6, "E", 1)
        supMontaLinha(glfLinha, "Valor", 5, "E", 64)
        supMontaLinha(glfLinha, "%", 1, "E", 77)
        supMontaLinha(glfLinha, "Reajustado", 10, "E", 86)
        If Me.chklistafuncionario.Checked Then
            supMontaLinha(glfLinha, "Funcionários", 15, "E", 102)
        End If
        supImprimeLinha(glfLinha, "")
    End Sub
	''' <summary>
	''' Loads the structure's description, mask and last level, then sets the band field caption to
	''' the last level's name. An unknown structure leaves the description empty, which
	''' mskcdEstrutura_Leave treats as not registered; glfMascara and glfUltimoNivel then keep their
	''' earlier values.
	''' </summary>
	Private Sub LeituraEstruturaSalarial(ByVal PEstrutura As Short)
        '..............................................................................................................................
        Const NomeSub = "LeituraEstruturaSalarial"
        '..............................................................................................................................
        Dim rsEstrutura As DAORecordset 'Nome do recordset
        Dim rsNivel As DAORecordset  'nome do recordset
        Dim liUltimoNivel As Short

        'Inicializa variável
        Me.mskcdEstrutura.Description = ""

        If Not supCreateRecordset(String.Format("SELECT * 
            FROM SalarioEstrutura
            WHERE cdEstruturaSalarial = {0}", PEstrutura), 0, modComum.glbDataBaseEmpresa,
            modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsEstrutura) Then
            Exit Sub
        End If

        Try
            If rsEstrutura.EOF Then
                Exit Sub
            End If
            Me.mskcdEstrutura.Description = rsEstrutura.Fields("dsEstruturaSalarial").Value
            glfMascara = rsEstrutura.Fields("dsMascara").Value
            ' Only the count from supTiraMascara's second argument is used; the unmasked text is
            ' discarded.
            supTiraMascara(rsEstrutura.Fields("dsMascara").Value, liUltimoNivel)
            glfUltimoNivel = liUltimoNivel
        Finally
            rsEstrutura.Close()
        End Try

        'Lê descrição do último nível
        If Not supCreateRecordset(String.Format("SELECT * 
            FROM SalarioEstruturaNivel 
            WHERE cdEstruturaSalarial = {0} 
                AND cdNivelSalarial = {1}", PEstrutura, glfUltimoNivel), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset,
            glbPlataforma, rsNivel) Then
            Exit Sub
        End If

        ' The caption is reset first so a missing level row leaves it blank.
        Me.txtcdFaixaSalarial.Caption = ""
        Try
            If Not rsNivel.EOF Then
                Me.txtcdFaixaSalarial.Caption = rsNivel.Fields("dsNivelSalarial").Value & ":"
            End If
        Finally
            rsNivel.Close()
        End Try
    End Sub
	''' <summary>
	''' Sets the motive description from MotivoEvolucao, skipping rows with inSistema = 'S'; an
	''' empty description is how callers detect an unknown or excluded code.
	''' </summary>
	Private Sub LeituraMotivoReajuste()
        Const NomeSub = "LeituraMotivoReajuste" 'Nome da rotina para erros e seguranca
        Dim rsMotivo As DAORecordset               'Nome do recordset

        'Inicializa as variaveis
        Me.mskCdMotivoReajuste.Description = ""

        'Lê descrição do motivo do reajuste 
        If Not supCreateRecordset("SELECT * FROM MotivoEvolucao where inSistema <> 'S' AND cdMotivo = " & Val(Me.mskCdMotivoReajuste.Text), 0, glbDatabase, glbDataBaseODBC,
                            SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsMotivo) Then
            Exit Sub
        End If

        Try
            If rsMotivo.RecordCount > 0 Then
                Me.mskCdMotivoReajuste.Description = rsMotivo.Fields("dsMotivo").Value
            End If
        Finally
            rsMotivo.Close()
        End Try
    End Sub
	''' <summary>
	''' Resets the inputs Grava reads; the date goes back to the reference month and chkHistorico
	''' stays disabled until simulate is chosen again. The adjustment option buttons and the
	''' employee list check box keep their state.
	''' </summary>
	Private Sub Limpa_form()
        '..............................................................................................................................
        Const NomeSub = "Limpa_form"
        '..............................................................................................................................

        Try

            Me.mskCdMotivoReajuste.Clear()
            Me.txtPcReajusteFixo.Clear()
            Me.txtValor.Clear()
            Me.txtArredondamento.Clear()
            Me.mskDtInicioValidade.Text = Format6(modComum.glbDtRef, "mm" & "/" & "yyyy", 0, 0)
            Me.optAtualizar.Value = False
            Me.optSimular.Value = False
            Me.mskcdEstrutura.Clear()
            Me.txtcdFaixaSalarial.Clear()
            Me.chkHistorico.Enabled = False

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Clears the band code when the structure differs from the one it was validated against, so a
	''' code is not kept under another structure's mask.
	''' </summary>
	Public Sub mskcdEstrutura_Change()
        '..............................................................................................................................
        Const NomeSub = "mskcdEstrutura_Change"
        '..............................................................................................................................

        Try

            If glfEstruturaAnt <> Val(Me.mskcdEstrutura.Text) Then
                Me.txtcdFaixaSalarial.Clear()
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Validates the field and, when it is filled, loads the structure; an empty description
	''' afterwards means no SalarioEstrutura row, and focus returns to the field.
	''' </summary>
	Public Sub mskcdEstrutura_Leave()
        '..............................................................................................................................
        Const NomeSub = "mskcdEstrutura_Leave"
        '..............................................................................................................................

        Try
            If Not supValidaCampo(mskcdEstrutura) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdEstrutura) Then
                Exit Sub
            End If

            LeituraEstruturaSalarial(Val(Me.mskcdEstrutura.Text))
            If Trim(Me.mskcdEstrutura.Description) = vbNullString Then
                supSMsgBox("Estrutura não cadastrada.", 48)
                supVoltaCampo(mskcdEstrutura)
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' A blank or zero motive is stored as '0' with no description; any other code must exist in
	''' MotivoEvolucao outside the rows with inSistema = 'S'.
	''' </summary>
	Public Sub mskCdMotivoReajuste_Leave()
        '.......................................................................................................
        Const NomeSub = "mskCdMotivoReajuste_Leave" 'Nome da rotina para erros e seguranca
        '.......................................................................................................
        Try

            If supValidaCampo(mskCdMotivoReajuste) = False Then
                Exit Sub 'erro em validade
            End If

            If Me.mskCdMotivoReajuste.Text <> vbNullString AndAlso Val(Me.mskCdMotivoReajuste.Text) <> 0 Then
                LeituraMotivoReajuste()
                If Me.mskCdMotivoReajuste.Description = vbNullString Then
                    supSMsgBox("Motivo do Reajuste não cadastrado.", 48)
                    supVoltaCampo(mskCdMotivoReajuste)
                End If
            Else
                Me.mskCdMotivoReajuste.Description = ""
                Me.mskCdMotivoReajuste.Text = "0"
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' An empty field is prefilled with the reference month on entry.
	''' </summary>
	Public Sub mskDtInicioValidade_Enter()
        '..............................................................................................................................
        Const NomeSub = "mskDtInicioValidade_Enter"
        '..............................................................................................................................

        Try

            'Se estiver vazio coloca a data de referencia
            If Me.mskDtInicioValidade.Text = vbNullString Then
                Me.mskDtInicioValidade.Text = Format6(modComum.glbDtRef, "mm" & "/" & "yyyy", 0, 0)
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' Validates the month/year typed in the field; an empty field passes without further checks.
	''' </summary>
	Public Sub mskDtInicioValidade_Leave()
        '..............................................................................................................................
        Const NomeSub = "mskDtInicioValidade_Leave"
        '..............................................................................................................................

        Try
            If Not supValidaCampo((mskDtInicioValidade)) Then Exit Sub


            'A data so tem mes e ano, concatena-se com "01" para termos data
            'Caso Contrario, acusa data invalida mesmo estando correta a digitação do usuário
            'Remover verificação de campo vazio e deixar apenas a de diferente de vazio
            If Me.mskDtInicioValidade.Text = vbNullString Then
                'está vazio

            Else
                If Not IsDate6("01/" & Me.mskDtInicioValidade.FormattedText) Then
                    supSMsgBox("Data de início inválida.", 48)
                    supVoltaCampo(mskDtInicioValidade)
                    Exit Sub
                End If

                If Not ValidaData_Suplementar(Me.mskDtInicioValidade, "Início da Validade do Valor", True) Then
                End If
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	Public Sub optAtualizar_Leave()
        '..............................................................................................................................
        Const NomeSub = "optAtualizar_Leave"
        '..............................................................................................................................

        Try

            supValidaCampo(optAtualizar)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' The per-band option takes no typed input, so both fields are disabled; only txtValor is
	''' cleared here, while optFaixaSalarial_Leave clears the percentage.
	''' </summary>
	Public Sub optFaixaSalarial_Click()
        Const NomeSub = "optFaixaSalarial_Click"

        Try
            If Me.optFaixaSalarial.Value Then
                Me.txtPcReajusteFixo.Enabled = False
                Me.txtValor.Enabled = False
                Me.txtValor.Clear()
            Else
                Me.txtPcReajusteFixo.Enabled = True
                Me.txtPcReajusteFixo.Clear()
                Me.txtValor.Enabled = True
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Leaving toward the fixed-percentage option or its field keeps the percentage; otherwise,
	''' after validation, the percentage field is cleared.
	''' </summary>
	Public Sub optFaixaSalarial_Leave()
        Const NomeSub = "optFaixaSalarial_Leave"

        Try

            'caso volte do mskPcReajusteFixo ou txtValor, nao limpa os campos
            If Me.Form.ActiveControl6 Is optPercentualFixo Then Exit Sub
            If Me.Form.ActiveControl6 Is txtPcReajusteFixo Then Exit Sub

            If Not supValidaCampo(optFaixaSalarial) Then
                Exit Sub
            Else
                Me.txtPcReajusteFixo.Clear()
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' When this option is set only the percentage field stays enabled; the value field is disabled
	''' and cleared.
	''' </summary>
	Public Sub optPercentualFixo_Click()
        Const NomeSub = "optPercentualFixo_Click"

        Try
            If Me.optPercentualFixo.Value Then 'Foi selecionada a opção de percentual mas o campo txtvalor deve ficar desabilitado
                Me.txtPcReajusteFixo.Enabled = True
                Me.txtValor.Enabled = False
                Me.txtValor.Clear()
            Else
                Me.txtPcReajusteFixo.Enabled = False
                Me.txtPcReajusteFixo.Clear()
                Me.txtValor.Enabled = True
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	Public Sub optPercentualFixo_Leave()
        Const NomeSub = "optPercentualFixo_Leave"

        Try
            SULibrary.modSULIB.supValidaCampo(optPercentualFixo)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Both branches end in the same state: percentage disabled and cleared, value enabled.
	''' </summary>
	Public Sub optReajusteValor_Click()
        Const NomeSub = "OptReajusteValor_Click"

        Try
            If Me.optReajusteValor.Value Then
                Me.txtPcReajusteFixo.Enabled = False
                Me.txtPcReajusteFixo.Clear()
                Me.txtValor.Enabled = True
            Else
                Me.txtPcReajusteFixo.Enabled = False
                Me.txtPcReajusteFixo.Clear()
                Me.txtValor.Enabled = True
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	Public Sub optSimular_Leave()
        '..............................................................................................................................
        Const NomeSub = "optSimular_Leave"
        '..............................................................................................................................

        Try

            supValidaCampo(optSimular)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Sets glfPercentual from the first FaixaReajusteSalarial row, in the order the table returns,
	''' whose vlFaixaSalarial is at least the band value; 0 when none is. With rows in ascending
	''' limit order this forms brackets: with (1000, 5%) and (3000, 3%), 2500 gets 3% and 3500 gets
	''' 0, so that band changes only by rounding. It rewinds afterwards so the next band scans from
	''' the first row.
	''' </summary>
	Private Sub ProcuraPercentualFaixa(ByVal parFaixaReajusteSalarial As DAORecordset, ByVal pvlFaixaSalarial As Decimal)
        '.............................................................................................................................. 
        ' Rotina utilizada para Encontrar o Percentual de Reajuste Salarial de Acordo com a Faixa e o Valor da Faixa
        ' Comparação feita de 2 formas: Valor flutua entre faixa salarial
        ' Valor 1 <= Faixa Salarial < Valor 2
        '..............................................................................................................................
        Const NomeSub = "ProcuraPercentualFaixa"
        '..............................................................................................................................

        glfPercentual = 0
        ' An empty table leaves the percentage at 0 and skips the MoveFirst below.
        If parFaixaReajusteSalarial.EOF Then Exit Sub
        Do While Not parFaixaReajusteSalarial.EOF
            If pvlFaixaSalarial <= parFaixaReajusteSalarial.Fields("vlFaixaSalarial").Value Then
                'achou o percentual
                glfPercentual = parFaixaReajusteSalarial.Fields("PcReajusteFaixa").Value

                Exit Do
            End If
            parFaixaReajusteSalarial.MoveNext()
        Loop
        parFaixaReajusteSalarial.MoveFirst()
    End Sub
	''' <summary>
	''' Shows the unmasked value while editing.
	''' </summary>
	Public Sub txtArredondamento_Enter()
        '..............................................................................................................................
        Const NomeSub = "txtArredondamento_Enter"
        '..............................................................................................................................

        Try

            Me.txtArredondamento.Text = supTiraMascara(Me.txtArredondamento.Text, glfRetorno)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	Public Sub txtArredondamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '..............................................................................................................................
        Const NomeSub = "txtArredondamento_KeyDown"
        '..............................................................................................................................

        Try

            supVerificaTeclasEspeciais(txtArredondamento, KeyCode)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' An empty rounding step becomes '0,00', which Grava treats as no rounding.
	''' </summary>
	Public Sub txtArredondamento_Leave()
        Const NomeSub = "txtArredondamento_Leave"
        Try

            If Not supValidaCampo(txtArredondamento) Then Exit Sub
            If Me.txtArredondamento.Text = vbNullString Then
                Me.txtArredondamento.Text = "0,00"
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Typing follows glfMascara, and the description is cleared because the typed code no longer
	''' matches it.
	''' </summary>
	Public Sub txtcdFaixaSalarial_KeyPress(ByRef KeyAscii As Short)
        '..............................................................................................................................
        Const NomeSub = "txtcdFaixaSalarial_KeyPress" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            supDigitaMascara(txtcdFaixaSalarial, KeyAscii, glfMascara)
            txtcdFaixaSalarial.Description = ""

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' Confirms the band code. A blank code means all bands of the structure, shown as 'Todas as
	''' Faixas' with a single space kept in the field, which Grava trims away. Otherwise the
	''' unmasked code must exist in SalarioFaixa for the current structure, and on success
	''' glfEstruturaAnt records that structure.
	''' </summary>
	Public Sub txtcdFaixaSalarial_Leave()
        '.......................................................................................................
        Const NomeSub = "txtcdFaixaSalarial_Leave" 'Nome da rotina para erros e seguranca
        '.......................................................................................................
        Dim rsCargo As DAORecordset      'Nome do recordset
        Dim lsLimpar As String
        Dim lsFaixa As String
        Dim liRetorno As Short

        Try

            If supValidaCampo(Me.txtcdFaixaSalarial) = False Then
                Exit Sub
            End If

            'Trecho para limpar o campo descrição
            txtcdFaixaSalarial.Description = ""

            'Retira a máscara para consultar no banco
            lsFaixa = supTiraMascara(Me.txtcdFaixaSalarial.Text, liRetorno)

            If Trim(txtcdFaixaSalarial.Text) = vbNullString Then
                'Todos os niveis da Estrutura
                txtcdFaixaSalarial.Description = "Todas as Faixas"
                txtcdFaixaSalarial.Text = " "
            Else
                If Not supCreateRecordset(String.Format("SELECT * 
                FROM SalarioFaixa 
                WHERE cdEstruturaSalarial = {0}
                    AND cdFaixaSalarial = '{1}'", Val(mskcdEstrutura.Text), Replace(lsFaixa, "'", "''")), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.suDynaset, glbPlataforma, rsCargo) Then
                    Exit Sub
                End If
                Try
                    If Not rsCargo.EOF Then
                        txtcdFaixaSalarial.Description = rsCargo.Fields("dsFaixaSalarial").Value

                        'Armazena a última estrutura lida
                        glfEstruturaAnt = Val(Me.mskcdEstrutura.Text)
                    Else
                        txtcdFaixaSalarial.Description = ""
                        supSMsgBox("Faixa Salarial não cadastrada.", 48)
                        supVoltaCampo(txtcdFaixaSalarial)
                    End If
                Finally
                    rsCargo.Close()
                End Try
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	''' <summary>
	''' Strips the mask so the number can be edited; txtPcReajusteFixo_Leave supplies a default when
	''' the field is left empty.
	''' </summary>
	Public Sub txtPcReajusteFixo_Enter()
        Const NomeSub = "txtPcReajusteFixo_Enter"

        Try

            Me.txtPcReajusteFixo.Text = supTiraMascara(Me.txtPcReajusteFixo.Text, glfRetorno)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	Public Sub txtPcReajusteFixo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '..............................................................................................................................
        Const NomeSub = "txtReajusteFixo_KeyDown" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            supVerificaTeclasEspeciais(txtPcReajusteFixo, KeyCode)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' An empty percentage is written as '0,000000', which Grava rejects when the fixed-percentage
	''' option is chosen.
	''' </summary>
	Public Sub txtPcReajusteFixo_Leave()
        '.......................................................................................................
        Const NomeSub = "txtReajusteFixo_Leave" 'Nome da rotina para erros e seguranca
        '.......................................................................................................

        Try

            If supValidaCampo(txtPcReajusteFixo) = False Then
                Exit Sub
            End If

            If Me.txtPcReajusteFixo.Text = vbNullString Then
                Me.txtPcReajusteFixo.Text = "0,000000"
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	Public Sub txtValor_Enter()

        Try

            Me.txtValor.Text = supTiraMascara(Me.txtValor.Text, glfRetorno)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '..............................................................................................................................
        Const NomeSub = "txtValor_KeyDown" 'Nome da rotina para erros e seguranca
        '..............................................................................................................................

        Try

            supVerificaTeclasEspeciais(txtValor, KeyCode)

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
	''' <summary>
	''' An empty value is written as '0,000000', which Grava rejects when the fixed-amount option is
	''' chosen.
	''' </summary>
	Public Sub txtValor_Leave()
        '.......................................................................................................
        Const NomeSub = "txtValor_Leave" 'Nome da rotina para erros e seguranca
        '.......................................................................................................

        Try

            If supValidaCampo(txtValor) = False Then
                Exit Sub
            End If

            If Me.txtValor.Text = vbNullString Then
                Me.txtValor.Text = "0,000000"
            End If

        Catch erro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
