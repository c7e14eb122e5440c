' Drives a form that keeps monthly adjustment values in DirfAcerto for one base year, employee
' contract, DirfTopico topic and subtopic, and prints those adjustments grouped by lotação level
' and cargo. Input follows a fixed order: base year (which must have a DirfValor<year> table),
' then employee, then topic (rows with cdSubTopico 0), then subtopic (cdSubTopico above 0) and,
' from 2016, possibly a beneficiary. Leaving the subtopic calls MostraValorApurado, which puts
' computed DirfValor amounts in locTabelaCampo().campo2 and stored adjustments in campo3 for the
' tgrnrCampo grid. Grava and Exclui rewrite DirfAcerto in a transaction, and Grava also rewrites
' DirfTopicoRRAProcesso for topic 6 subtopic 1.
Option Strict Off
Option Explicit On
Imports SUControls
Imports SULibrary
Imports VBLibrary
Public Class clrAcertoRendimento
    Inherits SUControlador

#Region " Variaveis Publicas "
    ''' <summary>
    ''' Selection criteria shared with the frmSeleciona dialog. mskAnoBase_Enter, mskAnoBase_Leave
    ''' and cmdSeleciona_Click fill its date range. sbbButtonBar_Imprime reads its organograma,
    ''' level, ordering and cargo-break options to build and walk the report query.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

#End Region


#Region " Variaveis "
    ''' <summary>
    ''' Set True in Form_Load and cleared by the first Form_Paint, so the base-year lookup in
    ''' Form_Paint runs only once per form load.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Current base year. Every query uses it as dtAnoBase, and it also builds the per-year table
    ''' name, e.g. 2016 gives DirfValor2016.
    ''' </summary>
    Dim locAnoBase As Short
    ''' <summary>
    ''' Month loop counter used by both Grava and MostraValorApurado; as a field, each loop
    ''' overwrites the value the other left.
    ''' </summary>
    Dim locIndice As Short
    Dim locLen As Short
    ''' <summary>
    ''' Month rows behind the tgrnrCampo grid, indexed 1..LocUltimoMes with index 0 unused. campo1
    ''' holds the month number, campo2 the computed amount formatted 0.00, and campo3 the adjustment
    ''' typed by the user, with a single space meaning no value.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Computed monthly amounts read from DirfValor&lt;year&gt; before they are formatted into
    ''' locTabelaCampo().campo2. A size of 0 means nothing has been loaded yet for the current
    ''' subtopic.
    ''' </summary>
    Dim locTabelaValor() As Double
    ''' <summary>
    ''' Verbas composing the current subtopic, shown in tgrVerba. MostraComposicaoVerba fills it
    ''' from index 1, so UBound equals the row count.
    ''' </summary>
    Dim LocTabelaVerba() As typverbas
    ''' <summary>
    ''' Shared recordset reused by the navigation buttons and MostraValorApurado, each opening and
    ''' closing it before the next use. sbbButtonBar_Imprime declares a local of the same name, so
    ''' the report cursor never touches this field.
    ''' </summary>
    Dim snpwkDirfVerba As DAORecordset
    Dim snpWk As DAORecordset
    Dim locValor As Double
    ''' <summary>
    ''' Name of the per-year DirfValor table, set in MostraValorApurado and reused by its verba 1299
    ''' and 1000 lookups and by VerificaDuasMatricula.
    ''' </summary>
    Dim LocNometabelaDirf As String = ""
    Dim LocNrCPF As Double
    Dim locdtRescisao As Object
    ''' <summary>
    ''' Result flag of VerificaDuasMatricula: True when the same CPF has another contract in the
    ''' DirfValor table that is still active in the base year.
    ''' </summary>
    Dim locTemMaisMatricula As Short
    ''' <summary>
    ''' Number of month rows handled; the code treats 13 as the case with an extra month. It bounds
    ''' every month loop and the grid row count.
    ''' </summary>
    Public LocUltimoMes As Short
    'imprimirrelatorio
    Private LocMascara As String = ""
    Private LoccdOrganograma As Short
    ''' <summary>
    ''' Number of leading cdLotacao characters that identify a lotação at the deepest printed level.
    ''' The report query truncates cdLotacao to this length, and the matching loop compares prefixes
    ''' of this length; it stays 0 when no level is printed.
    ''' </summary>
    Private LocTamanhoMascara As Short
    ''' <summary>
    ''' Set after each detail row. Imprimir_Totais_Por_Nivel and Analisar_Quebra_De_Cargo clear it,
    ''' so the blank separator before a run of totals prints only once.
    ''' </summary>
    Private locImprimeTotal As Short
    ''' <summary>
    ''' Raised by a level total to force the lotação and cargo names to reprint before the next
    ''' detail; cleared once they are printed.
    ''' </summary>
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Deepest lotação level shown in headings, the larger of the totalization and page-jump
    ''' levels; 0 means no lotação grouping at all.
    ''' </summary>
    Private locNivelCabecalho As Short
    ''' <summary>
    ''' One accumulator per lotação level, with the index equal to the level number. Entry 0 is the
    ''' root that collects counts rolled up from level 1 when a lotação closes.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level currently open in locTabNiveis.
    ''' </summary>
    Private locIndNivel As Short
    Private locIndAux As Short
    ''' <summary>
    ''' Cargo of the previous detail row; a different value on the next row is a cargo break.
    ''' </summary>
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Rows printed under the current cargo. It rises once per DirfAcerto row, is printed as the
    ''' cargo quantity and is reset on each break.
    ''' </summary>
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Request for a form feed before the next detail. It is set when a level total or cargo break
    ''' falls within the page-jump level, and cleared once the page is fed.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed, so the next detail prints the new cargo name;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo As Short '18/06/2004
    Private loclinhaDetalhe As String = ""
    Private locLinha As String = ""
    ''' <summary>
    ''' Cursor over the organograma's Lotacao rows ordered by code. The print loop advances it in
    ''' step with the employees' lotações to detect level breaks.
    ''' </summary>
    Private SnpControleQuebra As DAORecordset
    Private locSQL As String = ""
    ''' <summary>
    ''' Loop variable of ImprimeNomeLotacoes; it is declared without a type, so it is an Object.
    ''' </summary>
    Private locControle2 'para trocar o For
    ''' <summary>
    ''' True when the current subtopic's DirfTopico row has inImpressao "S". Grava and Exclui then
    ''' call DeletaComprovanteWEB after changing DirfAcerto.
    ''' </summary>
    Dim LocGeradonoComprovante As Boolean
    ''' <summary>
    ''' Year chosen on the first paint, restored into locAnoBase by the last step of
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Dim locAnoBaseAnt As String = ""

#End Region


#Region "Controles"

    ''' <summary>
    ''' Data wrapper for trgProcessoRRA, built in GradeInicializa. Its Dados rows are what Grava
    ''' validates and writes to DirfTopicoRRAProcesso.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Employee picker bound to the name, matrícula and contract fields. Its AposSelecaoCompleta
    ''' event moves input on to the topic.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#End Region

#Region "Evento:mskCdBeneficiario_ButtonClick( )"

    ''' <summary>
    ''' Opens the Beneficiario lookup limited to the current matrícula and contract, and copies the
    ''' chosen code into the field. The hourglass is reset in Finally even when the lookup fails.
    ''' </summary>
    Public Sub mskCdBeneficiario_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass

            glbParametro = " cdMatricula = " & glbCdMatricula & " AND " & " SqContrato = " & CStr(glbSqContrato)

            ConsultaTabela("Beneficiario", "")

            'Verifica se item foi selecionado
            If glbItemSelect <> "" Then
                mskCdBeneficiario.Text = glbItemSelect
            End If

        Catch ex As Exception

            Call supTrataErro(Err)

        Finally

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

#End Region

#Region "Evento:mskCdBeneficiario_Leave( )"

    ''' <summary>
    ''' Accepts a beneficiary only if funBuscaNomeBeneficiario finds a name for it. It then reloads
    ''' the month values filtered by that beneficiary and locks the field, so the code cannot change
    ''' while those values are edited.
    ''' </summary>
    Public Sub mskCdBeneficiario_Leave()

        Try

            'Verifica se o conteudo do controle é valido
            If supValidaCampo(mskCdBeneficiario) = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskCdBeneficiario) = False Then Exit Sub

            ' An empty name covers three cases: not found, a failed query and a swallowed error.
            ' Each of them sends focus back to the field.
            mskCdBeneficiario.Description = funBuscaNomeBeneficiario(glbCdMatricula, glbSqContrato, Val(mskCdBeneficiario.Text))

            If Trim(mskCdBeneficiario.Description) = "" Then

                supSMsgBox("Beneficiário não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdBeneficiario)
                Exit Sub

            End If

            ' Must run after the code is accepted, because MostraValorApurado filters DirfAcerto
            ' and DirfValor by the value now in mskCdBeneficiario.
            Call MostraValorApurado()

            mskCdBeneficiario.Enabled = False

        Catch ex As Exception

            Call supTrataErro(Err)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Prints the adjustments of the selected employees, one line per DirfAcerto row, grouped by
    ''' lotação levels and optionally by cargo. The sorted main query and the Lotacao cursor
    ''' SnpControleQuebra are walked together. Every step of the cursor goes through
    ''' Analisar_Quebra_De_Nivel, which prints level totals, while Analisar_Quebra_De_Cargo handles
    ''' cargo totals. Employee, topic and subtopic texts print only when they change from the
    ''' previous row.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        'inicializações
        Dim appFuncionario As Object = Nothing
        Dim locTopicoAtu As Short
        Dim locSubTopicoAnt As Short
        ' Despite its name, this holds the matrícula of the employee being printed, and is 0
        ' before the first row. Together with locSqContratoAtu it detects a change of employee.
        Dim locMesAtu As Double
        Dim locSqContratoAtu As Short
        Dim SqlFuncionario As String = ""
        Dim snpwkDirfVerba As DAORecordset = Nothing

        Try

            ' A matrícula typed on the screen becomes a one-entry matrícula filter for the
            ' selection dialog. Entry 0 stays empty and entry 1 carries the employee.
            If Trim(txtCdMatricula.Text) <> "" Then

                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"

                ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)

                ' ReDim to 0 followed by Preserve to UBound + 1 leaves exactly entries 0 and 1.
                ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula) + 1)

                If InStr(txtCdMatricula.Text, "-") <> 0 Then

                    ' Drops the hyphen before the check digit. For "1234-5", Mid from 1 for 4
                    ' gives "1234", the last character adds "5", and CDbl yields 12345.
                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))

                Else

                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = CDbl(Trim(txtCdMatricula.Text))

                End If

                ' The numeric value serves only for the name lookup; the field is then overwritten
                ' with the text as typed.
                dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = ProcuraPessoa(dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula)

                dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = txtCdMatricula.Text

                dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = mskSqContrato.Text

            End If

            ' The Seleciona button is enabled only around the dialog call. cmdSeleciona_Click also
            ' resets locAnoBase from the dialog's start date, which the query below uses.
            sbbButtonBar.Buttons("Seleciona").Enabled = True

            cmdSeleciona_Click()

            sbbButtonBar.Buttons("Seleciona").Enabled = False

            dadosSelecaoFuncionario.inAnalitico = 0

            Screen6.MousePointer = vbHourglass

            'Checa se existe uma lotação principal setada

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then

                ' Without an organograma, the one from BuscaOrganogramaPrincipal is used, since
                ' both report queries filter Lotacao by it.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'se o nivel de totalizado for maior que o nivel salta pagina, é usado para
            'saber quantos niveis serao impressos nos cabecalhos
            'se nenhum dos niveis estiver setado, este é setado com o nivel mais baixo
            'da empresa

            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then

                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao

            Else

                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina

            End If

            'calculando comprimento da mascara de lotacao      29/03/2006

            LocTamanhoMascara = 0

            ' LocTamanhoMascara is the length of the lotação code built for level
            ' locNivelCabecalho. If Monta_Lotacao returns six characters, only the first six
            ' characters of cdLotacao are selected and compared.
            If locNivelCabecalho > 0 Then

                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

            End If

            'Setando appFuncionario  -   09/08/2001

            appFuncionario = "Funcionario"

            ' A selection that ends before the reference month, or that asks for cedência or
            ' função, uses a temporary work table. Its name is Work followed by Timer6 formatted
            ' to six digits. funSQLSelecao and subTabWorkFuncionarioSubstituicao point the query
            ' at it, and it is dropped after printing.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") < Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                'Setando appFuncionario  -   09/08/2001

                appFuncionario = "Work" & Format6(Timer6(), "000000")

                subTabWorkFuncionarioCriacao(appFuncionario, dadosSelecaoFuncionario)

            End If

            ' SELECT DISTINCT over topic, subtopic, employee, month and value. cdLotacao is
            ' truncated to LocTamanhoMascara characters, so employees group under their lotação at
            ' the printed level.
            SqlFuncionario = "SELECT distinct DirfTopico.DsTopico,DirfAcerto.cdTopico, DirfAcerto.cdSubTopico, "
            SqlFuncionario = SqlFuncionario & " Funcionario.cdmatricula, Funcionario.SqContrato,  "
            SqlFuncionario = SqlFuncionario & " DirfAcerto.cdmes, DirfAcerto.DtAnoBase, DirfAcerto.vlDirfAcerto, Pessoa.nmFuncionario,  "
            SqlFuncionario = SqlFuncionario & " Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma, "

            If locNivelCabecalho > 0 Then

                ' Each platform gets its own substring function: left$ for Access, substring for
                ' SQL Server and substr for Oracle. Any other glbPlataforma value adds no lotação
                ' column.
                Select Case glbPlataforma

                    Case ACCESS

                        SqlFuncionario = SqlFuncionario & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao "

                    Case SQLSERVER

                        SqlFuncionario = SqlFuncionario & " substring(Lotacao.cdLotacao, 1, " & LocTamanhoMascara & ") as cdLotacao "

                    Case ORACLE

                        SqlFuncionario = SqlFuncionario & " substr(Lotacao.cdLotacao, 1, " & LocTamanhoMascara & ") as cdLotacao "

                End Select

            Else

                SqlFuncionario = SqlFuncionario & " Lotacao.cdLotacao "

            End If

            SqlFuncionario = SqlFuncionario & " FROM DirfTopico, DirfAcerto, Funcionario, Pessoa, Lotacao"
            SqlFuncionario = SqlFuncionario & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            SqlFuncionario = SqlFuncionario & " AND   (Funcionario.CdLocal = Lotacao.cdLocal)"
            SqlFuncionario = SqlFuncionario & " AND   (DirfAcerto.CdMatricula = Funcionario.CdMatricula"
            SqlFuncionario = SqlFuncionario & " AND   DirfAcerto.SqContrato = Funcionario.SqContrato)"
            ' Only adjustment rows of locAnoBase are selected. Each is joined to the DirfTopico
            ' row of its own topic and subtopic, so DsTopico carries the subtopic text.
            SqlFuncionario = SqlFuncionario & " and DirfAcerto.dtAnoBase = " & CStr(locAnoBase)
            SqlFuncionario = SqlFuncionario & " and DirfTopico.dtAnoBase = DirfAcerto.dtAnoBase"
            SqlFuncionario = SqlFuncionario & " and DirfTopico.cdTopico = DirfAcerto.cdTopico"
            SqlFuncionario = SqlFuncionario & " and DirfTopico.cdSubTopico = DirfAcerto.cdSubTopico"
            SqlFuncionario = SqlFuncionario & " and DirfTopico.dtAnoBase = DirfAcerto.dtAnoBase"


            SqlFuncionario = SqlFuncionario & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            SqlFuncionario = SqlFuncionario & funSQLSelecao(appFuncionario, dadosSelecaoFuncionario)

            ' The sort order must match the break logic. Cargo comes first when the cargo break
            ' precedes the lotação, then the lotação code when levels are printed, then cargo
            ' after the lotação in the other sequence. Name or matrícula follows, with topic and
            ' subtopic last so each employee's rows stay together.
            SqlFuncionario = SqlFuncionario & " ORDER BY "

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                SqlFuncionario = SqlFuncionario & "funcionario.CdCargo,"

            End If

            If locNivelCabecalho > 0 Then

                SqlFuncionario = SqlFuncionario & "Lotacao.cdLotacao,"

            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then

                SqlFuncionario = SqlFuncionario & "Funcionario.CdCargo,"

            End If

            ' inOrdemClass "A" sorts by name; any other value sorts by matrícula and contract.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then

                SqlFuncionario = SqlFuncionario & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato "

            Else

                SqlFuncionario = SqlFuncionario & " Funcionario.cdmatricula, Funcionario.SqContrato "

            End If

            SqlFuncionario = SqlFuncionario & ", DirfAcerto.cdTopico, DirfAcerto.cdSubTopico"

            'Modificação feita para checar se já existe a tabela temporaria funcionario e se existir
            'não duplica. 09/08/2001

            If appFuncionario <> "Funcionario" Then

                SqlFuncionario = subTabWorkFuncionarioSubstituicao(appFuncionario, SqlFuncionario)

            End If

            ' A failed query returns at once; the hourglass is still reset in Finally.
            If Not supCreateRecordset(SqlFuncionario, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpwkDirfVerba) Then Exit Sub

            If snpwkDirfVerba.EOF Then

                'VERIFICA SE O RECORDSET ESTÁ VAZIO
                'MENSAGEM- NENHUM REGISTRO PARA IMPRESSAO
                'CALL SUBROTINA DE SAIDA

                supSMsgBox("Não existe nenhum registro para impressão!", vbExclamation)

            Else

                'é usado para imprimir os nomes das lotaçoes em linhas diferentes
                'mas na mesma coluna
                'para tal, cada nome de lotação impressa dever ter o mesmo numero de caracteres
                locLinha = Space(132)

                ' Starts a report 179 characters wide, with a title built from the company name,
                ' base year and reference month. If it cannot start, the hourglass is reset and
                ' the method returns.
                If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@ Funcionário com Acerto na DIRF/Comprovante Ano Base " & CStr(locAnoBase) & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>") = False Then

                    Screen6.MousePointer = vbDefault

                    Exit Sub

                End If

                ' Selects the lotação rows of the organograma down to the printed level, sorted by
                ' code. The cursor therefore moves in the same order as the lotação key of the
                ' main query.
                SqlFuncionario = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If locNivelCabecalho > 0 Then

                    SqlFuncionario = SqlFuncionario & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)

                End If

                SqlFuncionario = SqlFuncionario & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(SqlFuncionario, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpControleQuebra) Then Exit Sub

                If SnpControleQuebra.EOF Then

                    SnpControleQuebra.Close()

                    supSMsgBox("Não existe lotação para classificação!", vbExclamation)

                Else

                    'opcao classificacao por nome ou cod funcionario

                    If locNivelCabecalho > 0 Then

                        ' The level table is sized 0..locNivelCabecalho, or 0..1 when no levels
                        ' are printed, so the index equals the level number.
                        Redim6(locTabNiveis, 0, locNivelCabecalho)

                    Else

                        Redim6(locTabNiveis, 0, 1)

                    End If

                    'inicialização da tabela de niveis

                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).ValAnt = 0
                    locTabNiveis(0).ValAtu = 0
                    locTabNiveis(0).valor1 = 0
                    locTabNiveis(0).reglidos = 0

                    '18/06/2004

                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0

                    ' The first Lotacao row opens its level in locTabNiveis. Because locIndNivel
                    ' is 0 and entry 0 has Nivel 0, any deeper level takes the deeper branch of
                    ' Analisar_Quebra_De_Nivel.
                    locIndNivel = 0

                    'ANALISANDO SE OCORREU QUEBRA NO 1a NIVEL
                    Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)

                    '18/06/2004
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                        ' Seeds locCdCargoAnterior with the first row's cargo; nothing prints,
                        ' because locVlrTotalCargo is still 0.
                        Analisar_Quebra_De_Cargo(snpwkDirfVerba("cdCargo").Value)

                    End If

                    Do While Not snpwkDirfVerba.EOF

                        '18/06/2004

                        If locCdCargoAnterior <> snpwkDirfVerba("cdCargo").Value Then

                            ' In the cargo-then-lotação sequence a new cargo restarts the lotação
                            ' walk. The cursor rewinds to the first Lotacao row and level 1 is
                            ' analysed again, which closes the open levels with their totals.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                                SnpControleQuebra.MoveFirst()

                                Analisar_Quebra_De_Nivel(1)

                            End If

                        End If

                        ' In the lotação-then-cargo sequence the cargo break is checked before the
                        ' lotação cursor moves.
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then

                            Analisar_Quebra_De_Cargo(snpwkDirfVerba("cdCargo").Value)

                        End If

                        'tendo dois ou mais niveis de lotacao cadastrada no
                        'relatorio eh necessario programar um laco para varrer
                        'todos os niveis cadastrados e percorrendo cada nivel ate
                        'que não haja mais registros que os diferenciem

                        Do Until Left(SnpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpwkDirfVerba("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0

                            ' Advances the Lotacao cursor until its code prefix equals the
                            ' employee's truncated cdLotacao, analysing every lotação passed so
                            ' the totals of closed lotações print in order. With locNivelCabecalho
                            ' 0 the loop never runs.
                            SnpControleQuebra.MoveNext()

                            Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)

                        Loop

                        ' In the cargo-then-lotação sequence the cargo break is checked after the
                        ' lotação is positioned.
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                            Analisar_Quebra_De_Cargo(snpwkDirfVerba("cdCargo").Value)

                        End If

                        '---------------------------------------------------------
                        '                       Fim Quebra de Cargo
                        '---------------------------------------------------------

                        'apos a quebra checar se deu cancel
                        If glbRelatorioCancelado Then

                            Exit Do

                        End If
                        'imprimir o cabecalho somente se antes nao foi impresso
                        'somente se a saida for para arquivo
                        'caso contrario, o N em cada repeticao do cabecalho fará com
                        'que imprima o cabecalho a cada linha impressa
                        '    <N>      para nao repetir o cabecalho aons uma linha em branco

                        If locNivelCabecalho > 0 Then

                            'apenas imprime quando quebrou o nível
                            If locSaltarDePagina Then

                                ' Chr(12) is a form feed. The page break requested by a total is
                                ' emitted here, and the header is forced out right after it.
                                supImprimeLinha(Chr6(12), "")

                                glbSaltouPagina = True

                                locSaltarDePagina = False

                                'forca impressao do cabecalho
                                '21/10/2002

                                locImprimeCabecalho = True

                                ' glbSaltouPagina was just set to True, so the header always
                                ' prints on this path.
                                If glbSaltouPagina Then

                                    Cabecalho()

                                End If

                            Else

                                '24/10/2002
                                If glbSaltouPagina Then

                                    Cabecalho()

                                End If

                            End If

                        Else

                            '11/02/2003 - se estourar
                            If glbSaltouPagina Then

                                Cabecalho()

                            End If

                        End If

                        '        <N>      para repetir o cabecalho a cada linha impressa
                        DoEvents6()

                        If glbRelatorioCancelado = True Then Exit Do

                        'se quebrou pagina ou nivel de cabecalho
                        If glbSaltouPagina Or locImprimeCabecalho Then

                            locImprimeCabecalho = False

                            ' Two blank lines separate groups, except right after a page break,
                            ' where the header already starts the page.
                            If glbSaltouPagina = False Then

                                supImprimeLinha("", "")

                                supImprimeLinha("", "")

                            End If

                            '18/06/2004
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                                ' With lotação-then-cargo only the lotação names print here. With
                                ' cargo-then-lotação the cargo name comes first, then the lotação
                                ' names.
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then

                                    ImprimeNomeLotacoes(locNivelCabecalho)

                                Else

                                    ImprimeNomeCargo(snpwkDirfVerba("cdCargo").Value, BuscaDescricao("Cargo", snpwkDirfVerba("cdCargo").Value, "cdCargo", "dsCargo"))

                                    '15/09/2005
                                    ImprimeNomeLotacoes(locNivelCabecalho)

                                End If

                            Else

                                ImprimeNomeLotacoes(locNivelCabecalho)

                            End If

                        Else

                            '18/06/2004
                            If locQuebrouCargo Then

                                ' Without a level break, only a cargo change signalled by
                                ' locQuebrouCargo reprints the cargo name.
                                ImprimeNomeCargo(snpwkDirfVerba("cdCargo").Value, BuscaDescricao("Cargo", snpwkDirfVerba("cdCargo").Value, "cdCargo", "dsCargo"))

                            End If

                        End If

                        'indexando a linha lida do snapshot na linha respectiva
                        'do array de niveis

                        locTabNiveis(SnpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(SnpControleQuebra("nrNivel").Value).reglidos + 1
                        ' Both counters rise once per DirfAcerto row, not once per employee.
                        ' reglidos counts at the level of the current Lotacao row, and
                        ' locVlrTotalCargo counts for the current cargo.
                        locVlrTotalCargo = locVlrTotalCargo + 1

                        'imprimido total normal.

                        locImprimeTotal = True

                        '========================================================================
                        '   IMPRESSAO DO DETALHE!!!!!!!
                        '========================================================================

                        SqlFuncionario = Space(132)


                        ' On the first row this prints the employee line at column 1: matrícula
                        ' right-aligned in 9 characters, contract in 2, and the name cut or padded
                        ' to 50. For example, matrícula 12345 shows as "  1,234-5". Topic and
                        ' subtopic are cleared so that they print too.
                        If locMesAtu = 0 Then

                            locTopicoAtu = 0
                            locSubTopicoAnt = 0

                            supMontaLinha(SqlFuncionario, _
                            Format6(Format6(snpwkDirfVerba("cdMatricula").Value, "###,##0-0"), "@@@@@@@@@") & " " & _
                            Format6(snpwkDirfVerba("sqContrato").Value, "@@") & "  " & _
                            Mid(RTrim(snpwkDirfVerba("nmFuncionario").Value), 1, 50) & Space(50 - Len6(Mid(RTrim(snpwkDirfVerba("nmFuncionario").Value), 1, 50))), 65, _
                            "D", 1)

                            'chamada para imprimir
                            ImprimeDetalhe(SqlFuncionario)

                            locMesAtu = snpwkDirfVerba("cdMatricula").Value
                            locSqContratoAtu = snpwkDirfVerba("sqContrato").Value

                        End If

                        ' On a change of employee a blank line is printed, then the new employee
                        ' line. Resetting locTopicoAtu and locSubTopicoAnt makes the new
                        ' employee's first topic and subtopic print.
                        If locMesAtu <> snpwkDirfVerba("cdMatricula").Value Or locSqContratoAtu <> snpwkDirfVerba("sqContrato").Value Then

                            SqlFuncionario = Space(132)

                            'chamada para imprimir
                            ImprimeDetalhe(SqlFuncionario)

                            locTopicoAtu = 0
                            locSubTopicoAnt = 0

                            supMontaLinha(SqlFuncionario, _
                            Format6(Format6(snpwkDirfVerba("cdMatricula").Value, "###,##0-0"), "@@@@@@@@@") & " " & _
                            Format6(snpwkDirfVerba("sqContrato").Value, "@@") & "  " & _
                            Mid(RTrim(snpwkDirfVerba("nmFuncionario").Value), 1, 50) & Space(50 - Len6(Mid(RTrim(snpwkDirfVerba("nmFuncionario").Value), 1, 50))), 65, _
                            "D", 1)

                            'chamada para imprimir
                            ImprimeDetalhe(SqlFuncionario)

                            locMesAtu = snpwkDirfVerba("cdMatricula").Value
                            locSqContratoAtu = snpwkDirfVerba("sqContrato").Value

                        End If

                        SqlFuncionario = Space(132)

                        ' The topic text goes at column 14, as the code plus the DsTopico
                        ' description cut or padded to 41 characters. It prints only when the
                        ' topic changes; otherwise the line starts blank.
                        If locTopicoAtu = 0 Then

                            locTopicoAtu = snpwkDirfVerba("cdTopico").Value
                            locSubTopicoAnt = 0

                            glbItemSelect = DsTopico(snpwkDirfVerba("DtAnoBase").Value, snpwkDirfVerba("cdTopico").Value)

                            supMontaLinha(SqlFuncionario, snpwkDirfVerba("cdTopico").Value & Mid(RTrim("- " & glbItemSelect), 1, 41) & Space(41 - Len6(Mid(RTrim("- " & glbItemSelect), 1, 41))), 42, _
                            "D", 14)

                        Else

                            If locTopicoAtu <> snpwkDirfVerba("cdTopico").Value Then

                                locTopicoAtu = snpwkDirfVerba("cdTopico").Value
                                locSubTopicoAnt = 0

                                glbItemSelect = DsTopico(snpwkDirfVerba("DtAnoBase").Value, snpwkDirfVerba("cdTopico").Value)

                                supMontaLinha(SqlFuncionario, snpwkDirfVerba("cdTopico").Value & Mid(RTrim("- " & glbItemSelect), 1, 41) & Space(41 - Len6(Mid(RTrim("- " & glbItemSelect), 1, 41))), 42, _
                                "D", 14)

                            Else

                                'linha em branco
                                SqlFuncionario = Space(132)

                            End If

                        End If


                        ' The subtopic text at column 58 uses the DsTopico that the join returns
                        ' for this subtopic. It prints when the subtopic changes, or after a reset
                        ' to 0 caused by a new topic or employee.
                        If locSubTopicoAnt = 0 Or locSubTopicoAnt <> snpwkDirfVerba("cdSubTopico").Value Then

                            locSubTopicoAnt = snpwkDirfVerba("cdSubTopico").Value

                            supMontaLinha(SqlFuncionario, snpwkDirfVerba("cdSubTopico").Value & Mid(RTrim("- " & snpwkDirfVerba("DsTopico").Value), 1, 41) & Space(41 - Len6(Mid(RTrim("- " & snpwkDirfVerba("DsTopico").Value), 1, 41))), 42, _
                            "D", 58)

                        Else

                            'linha em branco
                            SqlFuncionario = Space(132)

                        End If

                        ' inAnalitico was set to 0 above, so this branch runs for every row. It
                        ' puts the month as two digits at column 102 and the value at column 105,
                        ' then prints the line.
                        If dadosSelecaoFuncionario.inAnalitico <> True Then

                            supMontaLinha(SqlFuncionario, Format6(Format6(snpwkDirfVerba("cdMes").Value, "00"), "@@"), 2, _
                            "D", 102)

                            supMontaLinha(SqlFuncionario, Format6(snpwkDirfVerba("vlDirfAcerto").Value, "###,###,##0.00"), 20, _
                            "D", 105)

                            ImprimeDetalhe(SqlFuncionario)

                        End If

                        snpwkDirfVerba.MoveNext()
                    Loop

                    ' The report is finished only when there were both adjustment rows and Lotacao
                    ' rows.
                    supFinalizaRelatorio()

                End If

            End If

            snpwkDirfVerba.Close()

            'Destruindo a tabela temporária de funcionários

            If appFuncionario <> "Funcionario" Then

                ' The temporary employee table exists only when appFuncionario was changed to a
                ' Work name above.
                subTabWorkFuncionarioDelecao(appFuncionario)

            End If

        Catch ex As Exception

            Call supTrataErro(Err)

        Finally

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

    Public Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short)

        Try

            '30   0   9   48
            '32       -   45
            '8        .   46
            If (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 44 And KeyAscii <> 46 Then
            End If

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

#Region "Evento:mskcdSubTopico_ButtonClick( )"

    ''' <summary>
    ''' Opens a lookup of the subtopics of the current base year and topic; cdSubTopico &gt; 0
    ''' excludes the topic's own row. glbNomeDatabase and glbConnect tell supConsultaTabela where to
    ''' query: the Access database name, or the ODBC connect string on other platforms. After a
    ''' choice, focus returns to the field and TAB leaves it, which fires mskcdSubTopico_Leave to
    ''' load the subtopic.
    ''' </summary>
    Public Sub mskcdSubTopico_ButtonClick()

        Try

            DoEvents6()

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            Screen6.MousePointer = vbHourglass

            'Parametros para a chamada do formulário de pesquisa
            glbTituloConsulta = "Subtópico DIRF"
            glbNomeTabela = "DirfTopico"
            glbCampo = "@cdSubTopico dsTopico"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdSubTopico"

            'Monta a query de pesquisa
            'SO TRARA OS SUBTOPICOS DAQUELE ANO BASE E DAQUELE TOPICO

            glbSQL = "SELECT cdSubTopico, dsTopico FROM DirfTopico"
            glbSQL = glbSQL & " WHERE dtAnoBase = " & locAnoBase
            ' mskcdTopico.Text is concatenated without conversion, so the topic field must hold a
            ' number; the required-field check above only ensures it is not empty.
            glbSQL = glbSQL & " AND   cdTopico = " & mskcdTopico.Text

            glbSQL = glbSQL & " AND   cdsubTopico > 0 "

            'Chamada hardcode para ACCESS
            If (glbPlataforma = ACCESS) Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("")

            'Verifica se item foi selecionado
            If glbItemSelect <> "" Then

                'Complementa saida de cod_topico/desc_topico
                mskcdSubTopico.Text = glbItemSelect

                supVoltaCampo(mskcdSubTopico)

                SendKeys("{TAB}")

            Else

                supVoltaCampo(mskcdSubTopico)

            End If

        Catch ex As Exception

            Call supTrataErro(Err)
        Finally

            Screen6.MousePointer = vbDefault
        End Try

    End Sub
#End Region

#Region "Evento:mskcdTopico_ButtonClick( )"

    ''' <summary>
    ''' Lookup of the topics of the base year; DirfTopico rows with cdSubTopico = 0 are the topic
    ''' headers. A chosen topic is read with LeituraTopico, and an unknown one shows a message. The
    ''' code then moves focus to the subtopic field in either case.
    ''' </summary>
    Public Sub mskcdTopico_ButtonClick()

        Try

            DoEvents6()

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            Screen6.MousePointer = vbHourglass

            'Parametros para a chamada do formulário de pesquisa
            glbTituloConsulta = "Tópico DIRF"
            glbNomeTabela = "DirfTopico"
            glbCampo = "@cdTopico dsTopico"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTopico"

            'Monta a query de pesquisa
            'SO TRARA OS TOPICOS DAQUELE ANO BASE

            glbSQL = "SELECT cdTopico, dsTopico FROM DirfTopico "
            glbSQL = glbSQL & " WHERE dtAnoBase = " & locAnoBase
            glbSQL = glbSQL & " AND   cdSubTopico = 0"

            'Chamada hardcode para ACCESS
            If (glbPlataforma = ACCESS) Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("")

            'Verifica se item foi selecionado
            If glbItemSelect <> "" Then

                'Complementa saida de cod_topico/desc_topico
                mskcdTopico.Text = glbItemSelect
                LeituraTopico()

                '14/11/2002
                If lbldsTopico.Caption = "" Then

                    supSMsgBox("Tópico não cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdTopico)

                End If

                supVoltaCampo(mskcdSubTopico)

            Else

                supVoltaCampo(mskcdTopico)


            End If

        Catch ex As Exception

            Call supTrataErro(Err)
        Finally

            Screen6.MousePointer = vbDefault
        End Try

    End Sub
#End Region

#Region "Evento:sbbButtonBar_Exclui( )"

    ''' <summary>
    ''' After confirmation, deletes the DirfAcerto rows of the current year, employee, contract,
    ''' topic and subtopic inside a transaction, logs the deletion and clears the form. From 2016
    ''' only the rows of the typed beneficiary are deleted, using 0 when the field is empty. Earlier
    ''' years delete only rows with cdBeneficiario 0. RRA process rows are not touched here.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim Lender As String = ""
        Dim locCancelar As Boolean = True

        'Verifica se o preenchimento do campo é obrigatorio
        If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
        If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
        If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
        If supCampoPreenchido(mskcdTopico) = False Then Exit Sub
        If supCampoPreenchido(mskcdSubTopico) = False Then Exit Sub

        ' 36 is vbYesNo (4) plus vbQuestion (32).
        If supFMsgBox("Confirma a exclusão de valor de acerto referente a este subtópico?", 36, 0) = vbYes Then

            'Inicia transação que afetará uma ou mais tabelas (inclusão / remoção / atualização)

            On Error GoTo trataErro

            ' From here on, errors jump to trataErro, which may Resume the statement that failed.
            supBeginTrans()

            Lender = "DELETE * FROM DirfAcerto WHERE "
            Lender = Lender & "dtAnoBase = " & locAnoBase
            Lender = Lender & " and cdMatricula = " & CStr(glbCdMatricula)
            Lender = Lender & " and sqContrato = " & mskSqContrato.Text
            Lender = Lender & " and cdTopico = " & Val(mskcdTopico.Text)
            Lender = Lender & " and cdSubTopico = " & Val(mskcdSubTopico.Text)

            '22/05/2017 - deleta beneficiario nos anos base 2016 em diante

            If locAnoBase >= 2016 Then

                Lender = Lender & " and   cdBeneficiario = " & Val(mskCdBeneficiario.Text)

            Else

                Lender = Lender & " and   cdBeneficiario = 0"

            End If


            ' supCreateRecordset runs the DELETE; a False result rolls the transaction back and
            ' stops.
            If Not supCreateRecordset(Lender, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                'Aborta transação e exibe mensagem de erro

                supRollback()

                Exit Sub

            End If


            ' The web proof is deleted only for subtopics flagged inImpressao = "S", recorded in
            ' LocGeradonoComprovante by LeituraSubTopico.
            If locCancelar = True And LocGeradonoComprovante Then

                Call DeletaComprovanteWEB(locAnoBase, glbCdEmpresa, glbCdPessoa)

            End If

            'Atualiza tabelas com log operacional        14/05/1998

            supLogAtualizacao(sbbButtonBar.Menu, "EXC DIRFACERTO-dtAnoBase:" & locAnoBase & ";CdMatricula:" & glbCdMatricula & ";sqContrato =" & mskSqContrato.Text & ";cdTopico =" & Val(mskcdTopico.Text) & ";cdSubTopico =" & Val(mskcdSubTopico.Text))

            'Finaliza transação

            Call supCommitTrans()

            'Limpa formulário ao clicar em Excluir

            Call supLimpaForm(Me.Form)

            Exit Sub

trataErro:

            ' The answer of supVerificaErro decides what happens. vbOK retries the failed
            ' statement through Resume, vbCancel leaves, and any other answer clears the form.
            Select Case supVerificaErro(Err)

                Case vbOK

                    Resume 'Resume ou Resume Next(sem linha seguinte)

                Case vbCancel

                    Exit Sub

            End Select

            'Limpa formulário

            Call supLimpaForm(Me.Form)

            Screen6.MousePointer = vbDefault

        End If

    End Sub

#End Region

#Region "Evento:sbbButtonBar_Grava( )"

    ''' <summary>
    ''' Saves the month adjustments of the current key. It deletes the existing DirfAcerto rows and
    ''' inserts one row per month that has a value, all in one transaction. For topic 6 subtopic 1
    ''' the RRA process grid replaces its DirfTopicoRRAProcesso rows too. On success it logs the
    ''' change, drops the web proof when needed, commits and clears the screen.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locGravou As Boolean = False
        Dim locComando As String = ""

        'Checa condições para liberar gravação

        If supPermiteGravacao(Me.Form, False, True) = False Then Exit Sub

        On Error GoTo trataErro

        'Verifica se o preenchimento do campo é obrigatorio
        If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
        If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
        If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
        If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

        If supCampoPreenchido(mskcdSubTopico) = False Then Exit Sub


        ' Before any write, every RRA grid row with a process number must have a payment date. The
        ' first row that lacks one gets focus on column 2, and nothing is saved.
        If glfGrid.Dados.Count > 0 Then

            glfGrid.Dados.MoveFirst()

            Do While Not glfGrid.Dados.EOF

                'valida preenchimento proceso
                If Trim(glfGrid.Dados.FieldByName("dsProcesso").AsString) <> "" And Trim(glfGrid.Dados.FieldByName("dtpagamento").AsString) = "" Then


                    supSMsgBox("Este campo tem preenchimento obrigatório.", vbExclamation)
                    trgProcessoRRA.RowIndex = glfGrid.Dados.Index
                    trgProcessoRRA.ColumnIndex = 2

                    supVoltaCampo(trgProcessoRRA)

                    Exit Sub


                End If

                glfGrid.Dados.MoveNext()

            Loop

        End If

        'Inicializações

        Screen6.MousePointer = vbHourglass

        'Inicia transação que afetará uma ou mais tabelas (inclusão / remoção / atualização)

        supBeginTrans()

        'Checa se o código foi pesquisado. Se NÃO foi, pesquisa código disponível

        If CStr(glbCdMatricula) = "" Then

            ' Rebuilds the code from the text when the global is empty. Val("1234-5") is 1234 and
            ' the last character is "5", giving "12345".
            glbCdMatricula = CStr(Val(txtCdMatricula.Text)) & Right(txtCdMatricula.Text, 1)

        End If

        'Prepara SQL para REMOVER dados que já existem
        locComando = "DELETE * FROM DirfAcerto"
        locComando = locComando & " WHERE dtAnoBase = " & locAnoBase
        locComando = locComando & " AND   cdMatricula = " & glbCdMatricula
        locComando = locComando & " AND   sqContrato = " & mskSqContrato.Text
        locComando = locComando & " AND   cdTopico = " & Val(mskcdTopico.Text)
        locComando = locComando & " AND   cdSubTopico = " & Val(mskcdSubTopico.Text)

        '22/05/2017 - incluido opcao para deletar benefeciairio nos anos anteriores a 2016

        If locAnoBase >= 2016 Then

            ' From 2016 the delete is narrowed to the typed beneficiary when one is given. With no
            ' beneficiary, or before 2016, the rows of every beneficiary for the key are deleted,
            ' while the insert below writes Val of the field, which is 0 when empty.
            If Val(mskCdBeneficiario.Text) > 0 Then

                locComando = locComando & " and   cdBeneficiario = " & Val(mskCdBeneficiario.Text)

            End If

        End If

        If Not supCreateRecordset(locComando, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            'Aborta transação e exibe mensagem de erro

            supRollback()

            Screen6.MousePointer = vbDefault

            Exit Sub

        End If

        'Monta rotina de incluao de valor de rendimento para todos os meses soliciatos,
        'sendo gerado automaticamente o valor zero caso nao seja setado valor para cada mes

        For locIndice = 1 To LocUltimoMes

            'Verifica se o valor zero/vazio foi preenchido

            If locTabelaCampo(locIndice).campo3 <> " " Then

                'Prepara SQL para INCLUSAO de dados
                locComando = "Insert into DirfAcerto "

                ' Months whose campo3 is the single-space marker get no row, so after the delete
                ' above an emptied month disappears. For example, values only in months 3 and 12
                ' insert two rows, with cdMes 3 and 12.
                locComando = locComando & "(DtAnoBase,CdMatricula,SqContrato,"

                locComando = locComando & "CdTopico,CdSubTopico,CdMes,VlDirfAcerto "

                '22/05/2017 incluido bloco de codigo para identificador de cdbeneficiario

                locComando = locComando & " ,cdBeneficiario"

                locComando = locComando & ") values ("

                'Parametros do sistema
                locComando = locComando & locAnoBase & ","
                locComando = locComando & glbCdMatricula & "," & mskSqContrato.Text & ","

                locComando = locComando & Val(mskcdTopico.Text) & "," & Val(mskcdSubTopico.Text) & ","

                'Dados do preenchimento do grid

                locComando = locComando & locIndice & ","

                ' campo3 holds text formatted with the local decimal separator; it goes through
                ' supConverteNumeroFormatoAmericano before being concatenated into the SQL.
                locComando = locComando & supConverteNumeroFormatoAmericano(locTabelaCampo(locIndice).campo3)

                locComando = locComando & "," & Val(mskCdBeneficiario.Text)

                locComando = locComando & ")"

                'Monta SQL

                If Not supCreateRecordset(locComando, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                    'Aborta transação e exibe mensagem de erro                                  |
                    supRollback()

                    Screen6.MousePointer = vbDefault

                    Exit Sub

                End If

                ' locGravou records that at least one month row was inserted; only then is the web
                ' proof deleted.
                locGravou = True

            End If

        Next locIndice

        '20/06/2013 Grava os campos do RRA

        If Val(mskcdTopico.Text) = 6 And Val(mskcdSubTopico.Text) = 1 Then

            ' Topic 6 subtopic 1 also replaces its process rows: it deletes all of them for the
            ' key, then inserts one row per grid row.
            locComando = "DELETE * FROM DirfTopicoRRAProcesso"
            locComando = locComando & " WHERE dtAnoBase = " & locAnoBase
            locComando = locComando & " AND   cdMatricula = " & glbCdMatricula
            locComando = locComando & " AND   sqContrato = " & mskSqContrato.Text
            locComando = locComando & " AND   cdTopico = " & Val(mskcdTopico.Text)
            locComando = locComando & " AND   cdSubTopico = " & Val(mskcdSubTopico.Text)

            If Not supCreateRecordset(locComando, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                'Aborta transação e exibe mensagem de erro                                  |
                supRollback()

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If


            glfGrid.Dados.MoveFirst()

            Do While Not glfGrid.Dados.EOF

                'Prepara SQL para INCLUSAO de dados
                locComando = "Insert into DirfTopicoRRAProcesso "

                locComando = locComando & "(DtAnoBase,CdMatricula,SqContrato,"

                locComando = locComando & "CdTopico,CdSubTopico,dsProcesso,nrMeses, dtPagamento, vlPago) values ("

                'Parametros do sistema
                locComando = locComando & locAnoBase & ","
                locComando = locComando & glbCdMatricula & "," & mskSqContrato.Text & ","

                locComando = locComando & Val(mskcdTopico.Text) & "," & Val(mskcdSubTopico.Text) & ","
                ' dsProcesso is written inside double quotes, with any embedded quotes doubled by
                ' supDuplicaAspas.
                locComando = locComando & """" & supDuplicaAspas(glfGrid.Dados.FieldByName("dsProcesso").AsString) & """" & ","

                locComando = locComando & glfGrid.Dados.FieldByName("nrMeses").AsInteger & ","
                ' A payment date that is not a valid date is written as NULL; otherwise it is
                ' written as a #MM/DD/YYYY# date literal.
                If Not IsDate6(glfGrid.Dados.FieldByName("dtPagamento").AsString) Then

                    locComando = locComando & "NULL,"

                Else

                    locComando = locComando & "#" & Format6(glfGrid.Dados.FieldByName("dtPagamento").AsDate, "MM/DD/YYYY") & "# ,"

                End If

                locComando = locComando & supConverteNumeroFormatoAmericano(CDbl(glfGrid.Dados.FieldByName("vlPago").AsCurrency)) & ")"

                'Monta SQL

                If Not supCreateRecordset(locComando, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                    'Aborta transação e exibe mensagem de erro                                  |
                    supRollback()

                    Screen6.MousePointer = vbDefault

                    Exit Sub

                End If


                glfGrid.Dados.MoveNext()

            Loop




        End If

        'Atualiza tabelas com log operacional        08/10/1997

        supLogAtualizacao(sbbButtonBar.Menu, "ALT DIRFACERTO-dtAnoBase:" & locAnoBase & ";CdMatricula:" & glbCdMatricula & ";sqContrato =" & mskSqContrato.Text & ";cdTopico =" & Val(mskcdTopico.Text) & ";cdSubTopico =" & Val(mskcdSubTopico.Text))

        'Só mantem o comprovatnte no site se foi gerado na DIRF

        If locGravou = True And LocGeradonoComprovante Then

            Call DeletaComprovanteWEB(locAnoBase, glbCdEmpresa, glbCdPessoa)

        End If


        'Finaliza transação

        Call supCommitTrans()

        ' After the commit the RRA grid is emptied and rebuilt. Grava stays disabled until
        ' mskcdSubTopico_Leave loads a subtopic again.
        glfGrid.Dados.DeleteAll()
        glfGrid.MontaGrid()
        sbbButtonBar.Buttons("Grava").Enabled = False

        'Limpa formulário

        Call supLimpaForm(Me.Form)

        Screen6.MousePointer = vbDefault

        Exit Sub

trataErro:

        ' vbOK retries the failed statement, vbCancel clears the form, and any other answer simply
        ' leaves.
        Select Case supVerificaErro(Err)

            Case vbOK

                Resume 'Resume ou Resume Next(sem linha seguinte)

            Case vbCancel

                'Limpa formulário

                Call supLimpaForm(Me.Form)

                Screen6.MousePointer = vbDefault

        End Select

    End Sub

#End Region

#Region "Evento:sbbButtonBar_Limpa( )"

    ''' <summary>
    ''' Steps the screen back one input level per call, checking from the innermost field outwards.
    ''' The order is subtopic, then topic, then a locked employee, then a typed employee, then the
    ''' name field, and finally the base year. Every call also disables Grava and Exclui, empties
    ''' the RRA grid and zeroes glbCdAtivo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Screen6.MousePointer = vbHourglass

            'Set Default Form height
            supFormHeight(Me.Form, 8155)

            ' Clearing the subtopic also resets the beneficiary, the verba list and the month
            ' grid, since all of them belong to the subtopic.
            If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Or mskcdSubTopico.Enabled = False Then

                mskcdSubTopico.Enabled = True
                mskcdSubTopico.Clear()

                mskCdBeneficiario.Clear()
                mskCdBeneficiario.Enabled = False

                cmdPrimeiroSubtopico.Enabled = True
                cmdSubtopicoAnterior.Enabled = True
                cmdProximoSubtopico.Enabled = True
                cmdUltimoSubtopico.Enabled = True

                lbldsSubTopico.Caption = ""
                Redim6(LocTabelaVerba, 0, 0)
                tgrVerba.Rows = 0
                ReDim locTabelaValor(0)
                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = 0

                supVoltaCampo(mskcdSubTopico)

            ElseIf mskcdTopico.Text <> "" Or Val(mskcdTopico.Text) > 0 Or mskcdTopico.Enabled = False Then

                mskcdTopico.Enabled = True
                cmdPrimeiroTopico.Enabled = True
                cmdTopicoAnterior.Enabled = True
                cmdProximoTopico.Enabled = True
                cmdUltimoTopico.Enabled = True

                mskcdTopico.Clear()
                lbldsTopico.Caption = ""

                supVoltaCampo(mskcdTopico)

            ElseIf txtCdMatricula.Enabled = False Then

                ' A locked matrícula means an employee was already chosen. This step only unlocks
                ' the employee fields and the lookup button, and keeps their values.
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtCdMatricula)

            ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then

                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskNrCpf.Clear()

                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)

            ElseIf txtNmFuncionario.Enabled = False Then

                txtNmFuncionario.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)

            Else

                ' In the last step the year field reopens and is reset to the year chosen on the
                ' first paint.
                mskAnoBase.Enabled = True

                '22/09/2005
                locAnoBase = locAnoBaseAnt
                mskAnoBase.Text = locAnoBase
                supVoltaCampo(mskAnoBase)

            End If

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            glfGrid.Dados.DeleteAll()
            glfGrid.MontaGrid()

            glbCdAtivo = 0

        Catch ex As Exception

            Call supTrataErro(Err)

        Finally

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Moves to the lowest subtopic code of the current topic. Like the other navigation buttons,
    ''' it acts only when the button itself is the active control. It writes the code found into the
    ''' subtopic field and tabs out of that field, so mskcdSubTopico_Leave loads the data. When no
    ''' row exists, the field is left unchanged.
    ''' </summary>
    Public Sub cmdPrimeiroSubtopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdPrimeiroSubtopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            ' TOP 1 with ascending cdSubTopico and the condition cdSubTopico > 0 picks the first
            ' real subtopic; the topic's own row has cdSubTopico 0.
            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0" & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico ASC ", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroSubtopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)

            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the lowest topic of the base year, then to that topic's first subtopic, so both
    ''' fields change together. LeituraTopico fills the topic caption between the two queries.
    ''' </summary>
    Public Sub cmdPrimeiroTopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdPrimeiroTopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdSubTopico = 0" & _
                                  " ORDER BY cdTopico ", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdTopico.Text = snpwkDirfVerba("cdTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Sela primeiro subtopico do topico

            LeituraTopico()

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0" & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico ASC ", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next subtopic, the smallest code above the current one within the topic. An
    ''' empty field counts as 0 through Val, so it yields the first subtopic. At the last subtopic
    ''' nothing changes.
    ''' </summary>
    Public Sub cmdProximoSubtopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdProximoSubtopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0 " & _
                                  " AND   cdSubTopico > " & Val(mskcdSubTopico.Text) & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico ", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdProximoSubtopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next topic, a topic row (cdSubTopico 0) with a code above the current one, and
    ''' then to its first subtopic. An empty topic field counts as 0.
    ''' </summary>
    Public Sub cmdProximoTopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdProximoTopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub

            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico > " & Val(mskcdTopico.Text) & _
                                  " AND   cdSubTopico = 0" _
                                          , _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma, _
                                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdTopico.Text = snpwkDirfVerba("cdTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Sela primeiro subtopico do topico

            LeituraTopico()

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0 " & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico " _
                                          , _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma, _
                                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the previous subtopic. Codes below the current one are sorted descending, so TOP 1
    ''' gives the nearest. At the first subtopic the query is empty and the field stays as it is.
    ''' </summary>
    Public Sub cmdSubtopicoAnterior_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdSubtopicoAnterior = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & Val(mskcdTopico.Text) & _
                                  " AND   cdSubTopico > 0 " & _
                                  " AND   cdSubTopico < " & Val(mskcdSubTopico.Text) & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico DESC", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdSubtopicoAnterior.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form

            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the previous topic, the nearest lower code found through descending order, then to
    ''' that topic's first subtopic.
    ''' </summary>
    Public Sub cmdTopicoAnterior_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdTopicoAnterior = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico < " & Val(mskcdTopico.Text) & _
                                  " AND   cdSubTopico = 0" & _
                                  " ORDER BY dtAnoBase, cdTopico DESC", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdTopico.Text = snpwkDirfVerba("cdTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Sela primeiro subtopico do topico

            LeituraTopico()

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & Val(mskcdTopico.Text) & _
                                  " AND   cdSubTopico > 0 " & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico ASC" _
                                          , _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma, _
                                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdSubtopicoAnterior.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the last subtopic, the highest cdSubTopico of the current topic, through a
    ''' descending TOP 1.
    ''' </summary>
    Public Sub cmdUltimoSubtopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdUltimoSubtopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0" & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico DESC", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdUltimoSubtopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the last topic, the highest topic code of the year. The second query sorts
    ''' ascending, so the subtopic chosen is that topic's first, not its last.
    ''' </summary>
    Public Sub cmdUltimoTopico_Click()

        Try

            'Verifica se o Botao é acionado via menu control
            '03/04/2003
            If Form.ActiveControl6 Is cmdUltimoTopico = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdSubTopico = 0" & _
                                  " ORDER BY dtAnoBase, cdTopico DESC", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If

            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdPrimeiroTopico.Enabled = True
                Exit Sub

            Else

                mskcdTopico.Text = snpwkDirfVerba("cdTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Sela primeiro subtopico do topico

            LeituraTopico()

            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfTopico " & _
                                  " WHERE dtAnoBase =" & locAnoBase & _
                                  " AND   cdTopico = " & mskcdTopico.Text & _
                                  " AND   cdSubTopico > 0" & _
                                  " ORDER BY dtAnoBase, cdTopico, cdSubtopico ASC", _
                                  , _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpwkDirfVerba) Then

                Screen6.MousePointer = vbDefault

                Exit Sub

            End If


            'Verifica se a query retornou o proximo registro

            If snpwkDirfVerba.EOF Then

                snpwkDirfVerba.Close()
                cmdUltimoSubtopico.Enabled = True
                Exit Sub

            Else

                mskcdSubTopico.Text = snpwkDirfVerba("cdSubTopico").Value

            End If

            snpwkDirfVerba.Close()

            'Set focus no 1o. campo do form
            supVoltaCampo(mskcdSubTopico)
            SendKeys("{TAB}")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub


    ''' <summary>
    ''' Builds the employee selector over the name, matrícula and contract fields, applies the form
    ''' defaults, clears both grids and builds the RRA grid. locPrimeiraVez makes the next
    ''' Form_Paint choose the base year.
    ''' </summary>
    Public Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            'Ajusta preferencias do formulário
            Call ajustaPropriedadesPadrao(Me.Form)

            'inicializacoes
            locPrimeiraVez = True

            tgrVerba.Clear()

            tgrnrCampo.Clear()

            GradeInicializa()

            glbCdAtivo = 0

        Catch ex As Exception

            Call supTrataErro(Err)

        Finally

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Lookup of the employees that have rows in DirfValor&lt;locAnoBase&gt;, showing matrícula,
    ''' contract, name, admission and rescission. The lookup returns two columns. supRetiraRetorno
    ''' yields the matrícula, and what glbItemSelect then holds is taken as the contract before the
    ''' selector loads the employee.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = vbHourglass

            'Chamada hardcode para ACCESS
            If (glbPlataforma = ACCESS) Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "DIRF"
            glbNomeTabela = "Funcionario"


            glbCampo = "@funcionario.CdMatricula funcionario.sqContrato nmFuncionario funcionario.dtadmissao funcionario.dtRescisao"
            glbNomeColunas = "[Matrícula] [Sq.] [Nome] [Admissão] [Rescisao]"
            glbTamanhoColunas = "10 4 30 14 14"
            glbRetorno = "cdMatricula sqContrato"
            glbMensagemConsulta = "Não foi encontrado dados  "

            glbSQL = "SELECT Distinct funcionario.cdMatricula, funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, Funcionario.dtRescisao "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, DirfValor" & CStr(locAnoBase)
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " AND   funcionario.cdMatricula = DirfValor" & CStr(locAnoBase) & ".cdMatricula"
            glbSQL = glbSQL & " AND   funcionario.sqContrato = DirfValor" & CStr(locAnoBase) & ".sqContrato"
            glbSQL = glbSQL & " order BY funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, Funcionario.dtRescisao "

            glbParametro = "0"
            glbParametro1 = "0"

            supConsultaTabela("")   '08/10/2001

            'Verifica se item foi selecionado

            If glbItemSelect <> "" Then

                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect

                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

            End If

        Catch ex As Exception

            Call supTrataErro(Err)

        Finally

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' On the first paint only, chooses the default base year: the latest dtAnoBase in
    ''' InstalacaoDirf. The year of glbDtRef is used instead when that year is later than it, or
    ''' when the query fails or returns no rows.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If locPrimeiraVez = True Then

                locPrimeiraVez = False

                'Selecionando o ano base, a parte da Empresa

                If Not supCreateRecordset("SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    locAnoBase = Format6(glbDtRef, "yyyy")

                Else

                    If glbSnapShot.EOF Then

                        locAnoBase = Format6(glbDtRef, "yyyy")

                    Else

                        ' MoveLast followed by MoveFirst leaves the cursor on the first row, which
                        ' under the descending order holds the latest year.
                        glbSnapShot.MoveLast()

                        'Resetando o ponteiro do snapshot
                        glbSnapShot.MoveFirst()

                        If Not glbSnapShot("DtAnoBase").Value > Year(glbDtRef) Then

                            locAnoBase = glbSnapShot("DtAnoBase").Value

                        Else

                            locAnoBase = Format6(glbDtRef, "yyyy")

                        End If

                    End If

                    ' Saved so that sbbButtonBar_Limpa can restore it as the year.
                    locAnoBaseAnt = locAnoBase

                    'Destruindo o Recordset Global
                    glbSnapShot.Close()

                End If

                supLimpaForm(Me.Form)


            End If


        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub


    ''' <summary>
    ''' Releases the employee selector; any error raised here is passed over with Resume Next.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo trataErro

        SelecaoFuncionario.Finalize()

        Exit Sub

trataErro:

        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the DirfTopico row of the current year, topic and subtopic into the subtopic caption,
    ''' and derives two flags from it. For years from 2016, cdTipoRegistro "RTPA" enables the
    ''' beneficiary field and any other type disables it. inImpressao "S" sets
    ''' LocGeradonoComprovante. Caption and flag are cleared first, so an unknown subtopic leaves an
    ''' empty caption, which callers treat as not registered.
    ''' </summary>
    Private Sub LeituraSubTopico()

        lbldsSubTopico.Caption = ""

        LocGeradonoComprovante = False

        Dim rsTopico As DAORecordset = Nothing

        ' (Not x) = 0 is True exactly when supCreateRecordset returned True, because with Option
        ' Strict Off, False compares equal to 0.
        If (Not supCreateRecordset("SELECT * FROM DirfTopico where dtAnoBase = " & locAnoBase & " and cdTopico = " & mskcdTopico.Text & " and cdSubTopico = " & mskcdSubTopico.Text, _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma, _
                                                  rsTopico)) = 0 Then

            If Not rsTopico.EOF Then

                lbldsSubTopico.Caption = rsTopico("DsTopico").Value

                '24/05/2017

                If locAnoBase >= 2016 Then

                    If rsTopico("cdTipoRegistro").Value = "RTPA" Then

                        mskCdBeneficiario.Enabled = True

                    Else

                        mskCdBeneficiario.Enabled = False

                    End If

                End If

                If rsTopico("inImpressao").Value = "S" Then

                    LocGeradonoComprovante = True

                End If

            End If

            rsTopico.Close()

        End If

    End Sub

    ''' <summary>
    ''' Sets the topic caption from the first DirfTopico row returned for the current year and
    ''' topic. An empty caption afterwards tells the callers that the topic is unknown.
    ''' </summary>
    Private Sub LeituraTopico()

        lbldsTopico.Caption = ""

        Dim rsTopico As DAORecordset = Nothing

        If (Not supCreateRecordset("SELECT * FROM DirfTopico where dtAnoBase = " & locAnoBase & " and cdTopico = " & mskcdTopico.Text, _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma, _
                                                  rsTopico)) = 0 Then

            If Not rsTopico.EOF Then

                lbldsTopico.Caption = rsTopico("DsTopico").Value

            End If

            rsTopico.Close()

        End If

    End Sub

    ''' <summary>
    ''' Maps the month numbers 1 to 13 to names with a leading space for the month grid; 13 gives "
    ''' 13o". Any other number leaves the result as Nothing.
    ''' </summary>
    Private Function MesExtenso(ByVal CMes As Short) As Object

        Select Case CMes

            Case 1
                MesExtenso = " Janeiro"
            Case 2
                MesExtenso = " Fevereiro"
            Case 3
                MesExtenso = " Março"
            Case 4
                MesExtenso = " Abril"
            Case 5
                MesExtenso = " Maio"
            Case 6
                MesExtenso = " Junho"
            Case 7
                MesExtenso = " Julho"
            Case 8
                MesExtenso = " Agosto"
            Case 9
                MesExtenso = " Setembro"
            Case 10
                MesExtenso = " Outubro"
            Case 11
                MesExtenso = " Novembro"
            Case 12
                MesExtenso = " Dezembro"
            Case 13
                MesExtenso = " 13o"
        End Select


    End Function

    ''' <summary>
    ''' Fills LocTabelaVerba and the tgrVerba grid with the verbas linked in DirfVerbaTopico to the
    ''' current year, topic and subtopic, ordered by verba code. Each row shows the code padded to
    ''' four digits with its abbreviation, so verba 12 appears as "0012-" plus dsAbreviada, together
    ''' with the operation sign. The sign is "+" when inOperacao is null. If the query fails the
    ''' list stays empty.
    ''' </summary>
    Private Sub MostraComposicaoVerba()

        Dim snpwkDirfVerba1 As DAORecordset = Nothing


        Redim6(LocTabelaVerba, 0, 0)
        tgrVerba.Rows = 0

        If Not supCreateRecordset("SELECT DirfVerbaTopico.cdVerba, DirfVerbaTopico.InOperacao, Verba.dsAbreviada" & _
                               " FROM DirfVerbaTopico, Verba" & _
                               " WHERE DirfVerbaTopico.cdVerba = Verba.CdVerba" & _
                               " AND   dtAnoBase = " & CStr(locAnoBase) & _
                               " AND   cdTopico = " & mskcdTopico.Text & _
                               " AND   cdSubTopico = " & mskcdSubTopico.Text & _
                               " ORDER BY DirfVerbaTopico.cdVerba ", _
                             , glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.dbOpenSnapshot, _
                               glbPlataforma, _
                               snpwkDirfVerba1) Then Exit Sub

        Do While Not snpwkDirfVerba1.EOF

            RedimPreserve6(LocTabelaVerba, 0, UBound6(LocTabelaVerba) + 1)

            LocTabelaVerba(UBound6(LocTabelaVerba)).dsVerba = Format6(snpwkDirfVerba1("cdVerba").Value, "0000") & "-" & snpwkDirfVerba1("dsAbreviada").Value
            LocTabelaVerba(UBound6(LocTabelaVerba)).tpVerba = If(IsNull(snpwkDirfVerba1("inOperacao").Value), "+", snpwkDirfVerba1("inOperacao").Value)

            snpwkDirfVerba1.MoveNext()

        Loop

        tgrVerba.Refresh()
        ' The row count and current row equal UBound because the table starts at index 1; with no
        ' verbas both are 0.
        tgrVerba.Rows = UBound6(LocTabelaVerba)
        tgrVerba.RowIndex = UBound6(LocTabelaVerba)

        snpwkDirfVerba1.Close()

    End Sub

    ''' <summary>
    ''' Loads what the month grid shows for the current key: stored adjustments from DirfAcerto into
    ''' campo3 and computed amounts from DirfValor&lt;year&gt; into campo2. It then refreshes
    ''' tgrnrCampo and the RRA grid. For years from 2016 it also drives the beneficiary field from
    ''' the record type. It may stop early, leaving the grid untouched, when the DirfValor row
    ''' belongs to a beneficiary and none has been chosen.
    ''' </summary>
    Private Sub MostraValorApurado()

        Dim wsqlvalor As String
        Dim spwData As DAORecordset = Nothing
        Dim wspwRrappag As DAORecordset = Nothing

        wsqlvalor = ""

        'INCLUIR CDBENEFICIARIO A PARTIR DE 2016
        'RESSALVAR: SE NAO TER NADA
        'SE FOR DEPENDENTE E SE FOR ESPA' NAO TER MAIS SELETOR
        wsqlvalor = "Select DA.*, DT.CDTIPOREGISTRO FROM DirfAcerto DA"
        wsqlvalor = wsqlvalor & " INNER JOIN DIRFTOPICO DT on (DT.dtAnoBase = DA.dtanobase and DT.cdTopico = DA.cdTopico and DT.cdSubTopico = DA.cdSubTopico )"
        wsqlvalor = wsqlvalor & " WHERE DA.dtAnoBase = " & CStr(locAnoBase)
        wsqlvalor = wsqlvalor & " and   DA.cdMatricula = " & glbCdMatricula
        wsqlvalor = wsqlvalor & " and   DA.sqContrato = " & mskSqContrato.Text

        wsqlvalor = wsqlvalor & " and   DA.cdTopico = " & Val(mskcdTopico.Text)
        wsqlvalor = wsqlvalor & " and   DA.cdSubTopico = " & Val(mskcdSubTopico.Text)

        '22/05/2017
        If locAnoBase >= 2016 Then
            ' The beneficiary filter applies only when the field is enabled or already holds a
            ' code. An enabled but empty field filters by -1 instead of leaving the filter out.
            If (mskCdBeneficiario.Enabled Or (Not mskCdBeneficiario.Enabled And Val(mskCdBeneficiario.Text) > 0)) Then
                If Val(mskCdBeneficiario.Text) > 0 Then
                    wsqlvalor = wsqlvalor & " and   DA.cdBeneficiario = " & Val(mskCdBeneficiario.Text)
                Else
                    wsqlvalor = wsqlvalor & " and   DA.cdBeneficiario = -1 "
                End If
            End If
        End If

        wsqlvalor = wsqlvalor & " ORDER BY DA.cdMes"

        If (Not supCreateRecordset(wsqlvalor _
                              , , glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, _
                                      spwData)) = 0 Then

            ' Topic 6 subtopic 1 is the only case with the RRA process grid. It is enabled and
            ' reloaded from DirfTopicoRRAProcesso here, and disabled for every other subtopic. A
            ' failed process query ends the method before any month values load.
            If Val(mskcdTopico.Text) = 6 And Val(mskcdSubTopico.Text) = 1 Then

                fraProcessoRRA.Enabled = True
                trgProcessoRRA.Enabled = True
                trgProcessoRRA.Editable = True

                wsqlvalor = "Select * from DirfTopicoRRAProcesso"
                wsqlvalor = wsqlvalor & " WHERE dtAnoBase = " & CStr(locAnoBase)
                wsqlvalor = wsqlvalor & " and   cdMatricula = " & glbCdMatricula
                wsqlvalor = wsqlvalor & " and   sqContrato = " & mskSqContrato.Text
                wsqlvalor = wsqlvalor & " and   cdTopico = " & Val(mskcdTopico.Text)
                wsqlvalor = wsqlvalor & " and   cdSubTopico = " & Val(mskcdSubTopico.Text)

                If Not supCreateRecordset(wsqlvalor _
                                      , , glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, _
                                              wspwRrappag) Then

                    Exit Sub

                End If

                glfGrid.MontaGrid()
                glfGrid.Dados.LoadFromRecordset(wspwRrappag)

            Else

                fraProcessoRRA.Enabled = False
                trgProcessoRRA.Enabled = False
                trgProcessoRRA.Editable = False

            End If

            If Not spwData.EOF Then

                ' The tables are recreated at size LocUltimoMes, which discards any earlier month
                ' data.
                ReDim locTabelaCampo(LocUltimoMes)
                ReDim locTabelaValor(LocUltimoMes)

                '24/05/2017
                If locAnoBase >= 2016 Then

                    ' For RTPA or ESPA records, the first adjustment row decides the beneficiary
                    ' field. When no code is typed the field opens; otherwise the stored code and
                    ' its name are shown and the field is locked.
                    If spwData("cdTipoRegistro").Value = "RTPA" Or spwData("cdTipoRegistro").Value = "ESPA" Then

                        If Val(mskCdBeneficiario.Text) = 0 Then
                            ' mostra neste caso
                            mskCdBeneficiario.Enabled = True
                        Else
                            mskCdBeneficiario.Text = spwData("cdBeneficiario").Value
                            mskCdBeneficiario.Description = funBuscaNomeBeneficiario(glbCdMatricula, mskSqContrato.Text, spwData("cdBeneficiario").Value)
                            mskCdBeneficiario.Enabled = False

                        End If


                    End If

                End If

                ' Merges the cdMes-ordered rows with months 1..LocUltimoMes. A month takes the
                ' current row's value and advances the cursor only when the two match; otherwise
                ' it gets the space marker. For example, rows for months 2 and 5 fill campo3 of
                ' months 2 and 5, and every other month becomes " ".
                spwData.MoveFirst()

                For locIndice = 1 To LocUltimoMes

                    If spwData.EOF = False Then

                        If locIndice = spwData("cdMes").Value Then

                            locTabelaCampo(spwData("cdMes").Value).campo3 = Format6(spwData("vlDirfAcerto").Value, "0.00")


                            spwData.MoveNext()

                        Else

                            locTabelaCampo(locIndice).campo3 = " "

                        End If

                    Else

                        locTabelaCampo(locIndice).campo3 = " "

                    End If

                    locTabelaCampo(locIndice).campo1 = Str6(locIndice)
                    locTabelaCampo(locIndice).campo2 = "0"

                Next locIndice

            Else

                ' With no adjustments, the month table is built blank only if it does not exist
                ' yet, so values already in it survive.
                If UBound6(locTabelaCampo) = 0 Then

                    ReDim locTabelaCampo(LocUltimoMes)

                    For locIndice = 1 To LocUltimoMes

                        locTabelaCampo(locIndice).campo1 = Str6(locIndice)
                        locTabelaCampo(locIndice).campo2 = "0"
                        locTabelaCampo(locIndice).campo3 = " "

                    Next locIndice

                End If

            End If

            spwData.Close()

            ' The computed amounts live in a per-year table, for example DirfValor2016 for base
            ' year 2016.
            LocNometabelaDirf = "DirfValor" & CStr(locAnoBase)

            wsqlvalor = " SELECT * "
            wsqlvalor = wsqlvalor & " FROM DirfValor" & CStr(locAnoBase) & " DV "
            wsqlvalor = wsqlvalor & " WHERE DV.cdMatricula = " & glbCdMatricula
            wsqlvalor = wsqlvalor & " and   DV.sqContrato = " & mskSqContrato.Text
            wsqlvalor = wsqlvalor & " and   DV.cdPessoa = " & glbCdPessoa
            wsqlvalor = wsqlvalor & " AND   DV.cdSubTopico = " & Val(mskcdSubTopico.Text)
            wsqlvalor = wsqlvalor & " AND   DV.cdTopico = " & Val(mskcdTopico.Text)

            ' For topic 4 subtopic 7 only the cdVerba 0 row is read here; the verba 1000 row is
            ' added further down.
            If mskcdTopico.Text = "4" And mskcdSubTopico.Text = "7" Then

                wsqlvalor = wsqlvalor & " AND   DV.cdVerba = 0"

            End If

            '22/05/2017
            If locAnoBase >= 2016 Then
                If Val(mskCdBeneficiario.Text) > 0 Then
                    wsqlvalor = wsqlvalor & " AND   DV.CDBENEFICIARIO = " & Val(mskCdBeneficiario.Text)
                End If

            End If

            ' Only the first matching DirfValor row is read, and its vlMes columns become
            ' locTabelaValor.
            If (Not supCreateRecordset(wsqlvalor, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenSnapshot, _
                                            glbPlataforma, _
                                            snpwkDirfVerba)) = 0 Then

                If Not snpwkDirfVerba.EOF Then

                    ' An existing value table is kept; when it is first created here it has
                    ' LocUltimoMes + 1 entries.
                    If UBound6(locTabelaValor) = 0 Then

                        ReDim locTabelaValor(LocUltimoMes)

                    End If

                    '24/05/2017

                    If locAnoBase >= 2016 Then

                        'SE O CADASTRO O BENEFICIARIO CONTIDO NO COMPROVANTE != NULO -> TRAZ SALARIO FAMILIA DO DEPENDENTE RATEADO CASO EXISTA DEPENDENTE DIFERENTE SELECIONADO SELETOR ACRIONADO 
                        '--E TIPOREGISTRO = RTPA --> caso seja titular, TIPOREGISTRO = ESPA e cdbeneficiario da TARDIRF == entao salario familia do titular
                        'SE~~ NAO ACIONAR/ NAO TER ESCOLHIDO NADA ---> quando for espa e cdbeneficiario == null -> soma ferias dependentes se existir no ano olhando todos

                        '--SELETOR ACIONA TODAS AS OUTRAS SELECOES

                        '--E TIPOREGISTRO = TOPA --> NAO DEIXA ESCOLHER BENEFICIARIO SOMA NORMALMENTE

                        '--DEIXA SOMAR -> TOPA
                        '--ESPA SE BENEFICIARIO FOR DEPENDENTE -> SOMA SAL FAMILIA DEPENDENTE
                        '--RTPA TAMBEM

                        If (snpwkDirfVerba("cdTipoRegistro").Value = "RTPA" Or snpwkDirfVerba("cdTipoRegistro").Value = "ESPA") And _
                            snpwkDirfVerba("cdBeneficiario").Value > 0 And _
                            (Val(mskCdBeneficiario.Text) = 0) And _
                            snpwkDirfVerba("cdBeneficiario").Value <> Val(mskCdBeneficiario.Text) Then

                            ' The DirfValor row belongs to a beneficiary, but none has been chosen
                            ' yet. The field opens and the method ends before campo2 and the grid
                            ' refresh, so the user picks a beneficiary first and
                            ' mskCdBeneficiario_Leave reloads.
                            mskCdBeneficiario.Enabled = True

                            Exit Sub

                        End If

                    End If

                    'MPLVL E MPLVR == MPCP E MPCR
                    locTabelaValor(1) = If(snpwkDirfVerba("vlmes1").Value >= 0, snpwkDirfVerba("vlmes1").Value, 0)
                    ' Negative monthly amounts show as 0. Month 13 is read only when LocUltimoMes
                    ' is 13.
                    locTabelaValor(2) = If(snpwkDirfVerba("vlMes2").Value >= 0, snpwkDirfVerba("vlMes2").Value, 0)
                    locTabelaValor(3) = If(snpwkDirfVerba("vlMes3").Value >= 0, snpwkDirfVerba("vlMes3").Value, 0)
                    locTabelaValor(4) = If(snpwkDirfVerba("vlmes4").Value >= 0, snpwkDirfVerba("vlmes4").Value, 0)
                    locTabelaValor(5) = If(snpwkDirfVerba("vlMes5").Value >= 0, snpwkDirfVerba("vlMes5").Value, 0)
                    locTabelaValor(6) = If(snpwkDirfVerba("vlMes6").Value >= 0, snpwkDirfVerba("vlMes6").Value, 0)
                    locTabelaValor(7) = If(snpwkDirfVerba("vlMes7").Value >= 0, snpwkDirfVerba("vlMes7").Value, 0)
                    locTabelaValor(8) = If(snpwkDirfVerba("vlMes8").Value >= 0, snpwkDirfVerba("vlMes8").Value, 0)
                    locTabelaValor(9) = If(snpwkDirfVerba("vlMes9").Value >= 0, snpwkDirfVerba("vlMes9").Value, 0)
                    locTabelaValor(10) = If(snpwkDirfVerba("vlmes10").Value >= 0, snpwkDirfVerba("vlmes10").Value, 0)
                    locTabelaValor(11) = If(snpwkDirfVerba("vlMes11").Value >= 0, snpwkDirfVerba("vlMes11").Value, 0)
                    locTabelaValor(12) = If(snpwkDirfVerba("vlMes12").Value >= 0, snpwkDirfVerba("vlMes12").Value, 0)
                    If LocUltimoMes = 13 Then

                        locTabelaValor(LocUltimoMes) = If(snpwkDirfVerba("vlMes13").Value >= 0, snpwkDirfVerba("vlMes13").Value, 0)
                    End If

                End If

                snpwkDirfVerba.Close()

                ' Topic 5 subtopic 4 adds the verba 1299 row of the same employee and contract to
                ' months 1 to 12. Topic 4 subtopic 7 below adds the verba 1000 row to months 1 to
                ' 13. These added amounts are not clamped at 0.
                If mskcdTopico.Text = "5" And mskcdSubTopico.Text = "4" Then

                    wsqlvalor = " Select * FROM " & LocNometabelaDirf
                    wsqlvalor = wsqlvalor & " Where (" & LocNometabelaDirf & ".cdMatricula = " & glbCdMatricula & ")"
                    wsqlvalor = wsqlvalor & "   and (" & LocNometabelaDirf & ".sqContrato = " & mskSqContrato.Text & ")"
                    wsqlvalor = wsqlvalor & " and (" & LocNometabelaDirf & ".cdVerba = 1299)"


                    If Not supCreateRecordset(wsqlvalor, , glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenSnapshot, _
                                            glbPlataforma, _
                                            snpwkDirfVerba) Then

                        Exit Sub

                    End If

                    locValor = 0

                    If Not snpwkDirfVerba.EOF Then

                        locTabelaValor(1) = locTabelaValor(1) + snpwkDirfVerba("vlmes1").Value
                        locTabelaValor(2) = locTabelaValor(2) + snpwkDirfVerba("vlMes2").Value
                        locTabelaValor(3) = locTabelaValor(3) + snpwkDirfVerba("vlMes3").Value
                        locTabelaValor(4) = locTabelaValor(4) + snpwkDirfVerba("vlmes4").Value
                        locTabelaValor(5) = locTabelaValor(5) + snpwkDirfVerba("vlMes5").Value
                        locTabelaValor(6) = locTabelaValor(6) + snpwkDirfVerba("vlMes6").Value
                        locTabelaValor(7) = locTabelaValor(7) + snpwkDirfVerba("vlMes7").Value
                        locTabelaValor(8) = locTabelaValor(8) + snpwkDirfVerba("vlMes8").Value
                        locTabelaValor(9) = locTabelaValor(9) + snpwkDirfVerba("vlMes9").Value
                        locTabelaValor(10) = locTabelaValor(10) + snpwkDirfVerba("vlmes10").Value
                        locTabelaValor(11) = locTabelaValor(11) + snpwkDirfVerba("vlMes11").Value
                        locTabelaValor(12) = locTabelaValor(12) + snpwkDirfVerba("vlMes12").Value

                    End If

                    snpwkDirfVerba.Close()

                End If

                ' 139095 -- Incluir treinamento **********************************************************************

                If mskcdTopico.Text = "4" And mskcdSubTopico.Text = "7" Then

                    wsqlvalor = " Select * FROM " & LocNometabelaDirf
                    wsqlvalor = wsqlvalor & " Where (" & LocNometabelaDirf & ".cdMatricula = " & glbCdMatricula & ")"
                    wsqlvalor = wsqlvalor & "   and (" & LocNometabelaDirf & ".sqContrato = " & mskSqContrato.Text & ")"
                    wsqlvalor = wsqlvalor & " and (" & LocNometabelaDirf & ".cdVerba = 1000)"

                    If Not supCreateRecordset(wsqlvalor, , glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenSnapshot, _
                                            glbPlataforma, _
                                            snpwkDirfVerba) Then

                        Exit Sub

                    End If

                    locValor = 0

                    If Not snpwkDirfVerba.EOF Then

                        locTabelaValor(1) = locTabelaValor(1) + snpwkDirfVerba("vlmes1").Value
                        locTabelaValor(2) = locTabelaValor(2) + snpwkDirfVerba("vlMes2").Value
                        locTabelaValor(3) = locTabelaValor(3) + snpwkDirfVerba("vlMes3").Value
                        locTabelaValor(4) = locTabelaValor(4) + snpwkDirfVerba("vlmes4").Value
                        locTabelaValor(5) = locTabelaValor(5) + snpwkDirfVerba("vlMes5").Value
                        locTabelaValor(6) = locTabelaValor(6) + snpwkDirfVerba("vlMes6").Value
                        locTabelaValor(7) = locTabelaValor(7) + snpwkDirfVerba("vlMes7").Value
                        locTabelaValor(8) = locTabelaValor(8) + snpwkDirfVerba("vlMes8").Value
                        locTabelaValor(9) = locTabelaValor(9) + snpwkDirfVerba("vlMes9").Value
                        locTabelaValor(10) = locTabelaValor(10) + snpwkDirfVerba("vlmes10").Value
                        locTabelaValor(11) = locTabelaValor(11) + snpwkDirfVerba("vlMes11").Value
                        locTabelaValor(12) = locTabelaValor(12) + snpwkDirfVerba("vlMes12").Value
                        ' Month 13 is added here whatever LocUltimoMes holds, so for this subtopic
                        ' locTabelaValor needs index 13, which means LocUltimoMes 13.
                        locTabelaValor(13) = locTabelaValor(13) + snpwkDirfVerba("vlMes13").Value

                    End If

                    snpwkDirfVerba.Close()

                End If

                'FIM DIMINUICAO DE COM      14/09/2005

                If UBound6(locTabelaValor) > 0 Then

                    ' campo2 is filled only when a value table exists, with each amount formatted
                    ' to two decimals.
                    locTabelaCampo(1).campo2 = Format6(locTabelaValor(1), "0.00")
                    locTabelaCampo(2).campo2 = Format6(locTabelaValor(2), "0.00")
                    locTabelaCampo(3).campo2 = Format6(locTabelaValor(3), "0.00")
                    locTabelaCampo(4).campo2 = Format6(locTabelaValor(4), "0.00")
                    locTabelaCampo(5).campo2 = Format6(locTabelaValor(5), "0.00")
                    locTabelaCampo(6).campo2 = Format6(locTabelaValor(6), "0.00")
                    locTabelaCampo(7).campo2 = Format6(locTabelaValor(7), "0.00")
                    locTabelaCampo(8).campo2 = Format6(locTabelaValor(8), "0.00")
                    locTabelaCampo(9).campo2 = Format6(locTabelaValor(9), "0.00")
                    locTabelaCampo(10).campo2 = Format6(locTabelaValor(10), "0.00")
                    locTabelaCampo(11).campo2 = Format6(locTabelaValor(11), "0.00")
                    locTabelaCampo(12).campo2 = Format6(locTabelaValor(12), "0.00")
                    If LocUltimoMes = 13 Then

                        locTabelaCampo(LocUltimoMes).campo2 = Format6(locTabelaValor(LocUltimoMes), "0.00")
                    End If
                End If

                ' The grid shows LocUltimoMes rows starting at row 1, matching the 1-based table.
                tgrnrCampo.Rows = LocUltimoMes
                tgrnrCampo.Refresh()

                tgrnrCampo.RowIndex = 1

                glfGrid.Atualiza()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Prefills an empty or unfilled ("____") year field with locAnoBase. It also sets the
    ''' selection range to the first and last day of that year.
    ''' </summary>
    Public Sub mskAnoBase_Enter()

        Try

            If mskAnoBase.Text = "" Then mskAnoBase.Text = CStr(locAnoBase)
            If mskAnoBase.Text = "____" Then mskAnoBase.Text = CStr(locAnoBase)

            dadosSelecaoFuncionario.dtDe = Format6("01/01/" & CStr(locAnoBase), "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format6("31/12/" & CStr(locAnoBase), "dd/mm/yyyy")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Accepts a year only if a DirfValor&lt;year&gt; table can be queried and has rows; otherwise
    ''' it warns and returns focus to the field. On success, locAnoBase and the selection range
    ''' follow the typed year.
    ''' </summary>
    Public Sub mskAnoBase_Leave()

        Try

            'Verifica se o conteudo do controle é valido

            If supValidaCampo(mskAnoBase) = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio

            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub

            'Confirma se existe o ano da tabela DirfValor

            If Not supCreateRecordset("SELECT * From DirfValor" & mskAnoBase.Text, _
                                          128, _
                                          glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma) Then

                'Exibe mensagem
                supSMsgBox("DIRF não encontrada nesse ano base.", vbExclamation)

                'Volta o foco no controle

                supVoltaCampo(mskAnoBase)

                Exit Sub

            Else

                If glbSnapShot.EOF Then

                    'Exibe mensagem
                    supSMsgBox("DIRF não encontrada nesse ano base.", vbExclamation)

                    'Volta o foco no controle
                    supVoltaCampo(mskAnoBase)

                    Exit Sub

                End If

            End If

            locAnoBase = Val(mskAnoBase.Text)

            dadosSelecaoFuncionario.dtDe = Format6("01/01/" & CStr(locAnoBase), "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format6("31/12/" & CStr(locAnoBase), "dd/mm/yyyy")

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Main loader once a subtopic is entered. It checks that the subtopic exists, lists its verbas
    ''' and resets the month tables. It then requires a DirfValor row for the employee and contract,
    ''' loads the values through MostraValorApurado and enables Grava and Exclui. Focus goes to the
    ''' beneficiary field when it is open, and otherwise to the adjustment column.
    ''' </summary>
    Public Sub mskcdSubTopico_Leave()

        Try

            ' Leaving towards the button bar or a subtopic navigation button loads nothing, so
            ' those actions run on the current state.
            If Form.ActiveControl6 Is sbbButtonBar = True Then Exit Sub

            '09/04/2003

            'se o foco estiver em controle da barra de ferramentas, nao
            'prossegue com o evento
            If Me.Form.ActiveControl6 Is cmdPrimeiroSubtopico = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdSubtopicoAnterior = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoSubtopico = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoSubtopico = True Then Exit Sub

            'Verifica se o conteudo do controle é valido
            If supValidaCampo(mskcdSubTopico) = False Then Exit Sub

            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskcdSubTopico) = False Then Exit Sub

            Redim6(LocTabelaVerba, 0, 0)
            tgrVerba.Rows = 0

            ' A subtopic of 0 or blank skips the existence check and goes straight to loading.
            If mskcdSubTopico.Text <> "" And Val(mskcdSubTopico.Text) <> 0 Then

                'Sela o nome do subtopico
                LeituraSubTopico()

                '16/02/2006
                If lbldsSubTopico.Caption = "" Then

                    supSMsgBox("Subtópico não cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdSubTopico)
                    Exit Sub

                End If


            End If

            Screen6.MousePointer = vbHourglass

            'Sela a composicao da verba
            MostraComposicaoVerba()

            'Acerta o grid do valor de acerto por mes
            ReDim locTabelaValor(0)
            ' Size-0 tables make MostraValorApurado rebuild both from scratch for the new
            ' subtopic.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            tgrnrCampo.Refresh()

            'ZERANDO A VARIAVEL GLOBAL GLB CDMATRICULA PARA RODAR A ROTINA DO PROCESSO
            'PORQUE EXISTEM LANÇAMENTOS ANTIGOS ONDE O CDMATRICULA FICOU EM GLOBAL E
            'COMO AGORA O FORMATO Ã© SO A MATRICULA, PRECISA SER LIMPO PARA GERAR
            'ESTA TELA

            '   08/08/2002

            If CStr(glbCdMatricula) = "" Then

                glbCdMatricula = CStr(Val(txtCdMatricula.Text)) & Right(txtCdMatricula.Text, 1)

            End If

            'setando a leitura da DirfValor caso essa tela esteja vindo SOZINHA

            '13/12/2000

            locSQL = "SELECT top 1 DirfValor" & locAnoBase & ".*"
            ' One DirfValor<year> row for this employee and contract is enough to show that the
            ' yearly values were generated.
            locSQL = locSQL & " FROM DirfValor" & locAnoBase
            locSQL = locSQL & " Where (DirfValor" & locAnoBase & ".cdMatricula = " & glbCdMatricula
            locSQL = locSQL & "  and DirfValor" & locAnoBase & ".SqContrato = " & mskSqContrato.Text & ")"

            If Not supCreateRecordset(locSQL _
                                  , 128 _
                                          , glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.dbOpenSnapshot, _
                                                  glbPlataforma) Then

                'retorna para processo abortado

            End If

            'Falta gerar a atualização de valor dirf/comprovante para o funcionário

            If Err.Number = 0 Then

                ' An empty result and a set Err.Number both stop here, with the same message and a
                ' cleared form.
                If glbSnapShot.EOF Then

                    glbSnapShot.Close()

                    supSMsgBox("Falta gerar a atualização de valor DIRF/Comprovante para o funcionário!", vbExclamation)

                    supLimpaForm(Me.Form)
                    supVoltaCampo(mskcdSubTopico)
                    Exit Sub

                End If

                glbSnapShot.Close()

            Else

                supSMsgBox("Falta gerar a atualização de valor DIRF/Comprovante para o funcionário!", vbExclamation)

                supLimpaForm(Me.Form)

                supVoltaCampo(mskcdSubTopico)

                Exit Sub

            End If

            'FIM SETANDO LEITURA

            'Sela se ja existe valor de acerto para o funcionario

            MostraValorApurado()

            '22/05/2017   

            If mskCdBeneficiario.Enabled = True Then

                Call supVoltaCampo(mskCdBeneficiario)

            Else

                ' Column 3 is the editable adjustment column of the month grid.
                tgrnrCampo.ColumnIndex = 3
                supVoltaCampo(tgrnrCampo)

            End If

            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True


        Catch ex As Exception

            Call supTrataErro(Err)
        Finally

            Screen6.MousePointer = vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Validates the topic when focus leaves it, except when focus moves to the topic navigation
    ''' buttons. A non-zero code must have a DirfTopico row, and 0 or blank sends focus back.
    ''' </summary>
    Public Sub mskcdTopico_Leave()

        Try

            'se o foco estiver em controle da barra de ferramentas, nao
            'prossegue com o evento
            '09/04/2003
            If Me.Form.ActiveControl6 Is cmdPrimeiroTopico = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdTopicoAnterior = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoTopico = True Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoTopico = True Then Exit Sub

            'Verifica se o conteudo do controle é valido
            If supValidaCampo(mskcdTopico) = False Then Exit Sub


            'Verifica se o preenchimento do campo é obrigatorio
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            If mskcdTopico.Text <> "" And Val(mskcdTopico.Text) <> 0 Then

                'Sela o nome do topico
                LeituraTopico()

                '19/05/2005

                If lbldsTopico.Caption = "" Then

                    supSMsgBox("Tópico não cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdTopico)

                End If

            Else

                supVoltaCampo(mskcdTopico)

            End If

        Catch ex As Exception

            Call supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Columns 1 (month) and 2 (computed value) are display only; a click on either moves to column
    ''' 3.
    ''' </summary>
    Public Sub tgrnrCampo_Click()

        Try

            If tgrnrCampo.ColumnIndex = 1 Or tgrnrCampo.ColumnIndex = 2 Then

                tgrnrCampo.ColumnIndex = 3

            End If

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Virtual-grid callback that supplies each cell from locTabelaCampo(Row), so Row must stay
    ''' within 1..LocUltimoMes. Column 1 shows the month name, column 2 the computed amount and
    ''' column 3 the adjustment.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            Select Case Col

                Case 1

                    Value = MesExtenso(locTabelaCampo(Row).campo1)

                Case 2

                    Value = locTabelaCampo(Row).campo2

                Case 3

                    Value = locTabelaCampo(Row).campo3

            End Select

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub


    Public Sub tgrnrCampo_Leave()

        Try

            supValidaCampo(tgrnrCampo)

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Normalises an edited adjustment. Blank or non-numeric text becomes the single-space marker
    ''' that Grava skips. A number is stored formatted to two decimals, so 7 becomes 7.00 with the
    ''' locale's separator.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate


        Try

            Select Case Col

                Case 3

                    With locTabelaCampo(Row)

                        .campo3 = If(Trim(Value) = "", " ", If(IsNumeric6(Value) = False, " ", Format6(Value, "0.00")))

                    End With

                    tgrnrCampo.Refresh()

            End Select

        Catch ex As Exception

            Call supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2, the operation sign, cannot be selected; clicks there go to column 1.
    ''' </summary>
    Public Sub tgrVerba_Click()

        Try

            If tgrVerba.ColumnIndex = 2 Then

                tgrVerba.ColumnIndex = 1

            End If

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies the tgrVerba cells from LocTabelaVerba: column 1 holds the code and name, column 2
    ''' the sign.
    ''' </summary>
    Public Sub tgrVerba_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerba.Fetch

        Try

            Select Case Col

                Case 1

                    Value = LocTabelaVerba(Row).dsVerba

                Case 2

                    Value = LocTabelaVerba(Row).tpVerba

            End Select

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Sets locTemMaisMatricula when the current person's CPF appears on another matrícula or
    ''' contract present in the table named by LocNometabelaDirf. That other contract must also have
    ''' no rescission date, or one in or after the base year. It relies on MostraValorApurado having
    ''' set LocNometabelaDirf.
    ''' </summary>
    Private Sub VerificaDuasMatricula()

        Dim snpFuncionario As DAORecordset = Nothing

        locTemMaisMatricula = 0

        LocNrCPF = BuscaInformacaoPessoa(glbCdPessoa, "NrCpf")

        'VERIFICANDO SE EXISTE O MESMO CPF EM OUTRAS MATRICULAS ****************************

        If (Not supCreateRecordset("select distinct funcionario.cdmatricula, funcionario.sqcontrato, funcionario.DtRescisao " & _
                                            " from funcionario, pessoa, " & LocNometabelaDirf & _
                                            " WHERE (pessoa.cdpessoa = funcionario.cdpessoa) and (pessoa.NrCPF = " & LocNrCPF & ")" & _
                                            " and (funcionario.cdmatricula = " & LocNometabelaDirf & ".cdMatricula " & _
                                            " AND  funcionario.sqcontrato = " & LocNometabelaDirf & ".sqContrato)", _
                              , glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, _
                                      snpFuncionario)) = 0 Then

            Do While Not snpFuncionario.EOF

                ' The current matrícula and contract match themselves, so they are skipped.
                If CStr(snpFuncionario("cdMatricula").Value) = glbCdMatricula And CStr(snpFuncionario("sqContrato").Value) = mskSqContrato.Text Then

                Else

                    If IsDate6(snpFuncionario("dtRescisao").Value) = True Then

                        If Year(snpFuncionario("dtRescisao").Value) >= locAnoBase Then

                            locTemMaisMatricula = True

                        End If

                    Else

                        locTemMaisMatricula = True

                    End If

                End If

                snpFuncionario.MoveNext()

            Loop

            snpFuncionario.Close()

        End If

    End Sub

    ''' <summary>
    ''' Sets the display options of the selection dialog and opens frmSeleciona with
    ''' dadosSelecaoFuncionario. Afterwards it takes the base year from the chosen start date, both
    ''' on screen and in locAnoBase.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            'chamando tela secundária
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskAnoBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "yyyy")

            'Data base de apuração do imposto conforme ano seleciondo
            locAnoBase = Format6(dadosSelecaoFuncionario.dtDe, "yyyy")

        Catch ex As Exception


            Call supTrataErro(Err)

        End Try

    End Sub

#Region "Imprimir Relatório"

    'escrever uma subrotina para imprimir os cabecalhos de acordo com o array de niveis
    'com comando <N> para nao imprimir linhas vazias
    Private Sub Cabecalho()
        'imprime o cabecalho do relatorio
        'usado sempre que quebrar pagina, mudar de nivel a ser totalizado
        'ou por chamada externa

        If dadosSelecaoFuncionario.inAnalitico = True Then

            ' The analytic layout prints three header lines with month columns 1 to 13. Otherwise
            ' there are two lines, the second naming the Mês and Valor Acerto columns that the
            ' detail fills at columns 102 and 105.
            locSQL = "Matricula     Nome"
            supImprimeLinha(locSQL, "")

            locSQL = "              Tópico/SubTópico "
            supImprimeLinha(locSQL, "")

            locSQL = "     Mes 1      Mes 2      Mes 3      Mes 4      Mes 5      Mes 6      Mes 7      Mes 8      Mes 9     Mes 10     Mes 11     Mes 12      Mes 13"

            supImprimeLinha(locSQL, "")

        Else

            locSQL = "Matricula     Nome"
            supImprimeLinha(locSQL, "")

            locSQL = "              Tópico/SubTópico                                                                      Mês      Valor Acerto"

            supImprimeLinha(locSQL, "")

        End If

        ' A blank line follows either header.
        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel from locTabNiveis, each indented by as many spaces
    ''' as its level number; cleared levels have Nivel 0 and an empty name. Each line carries the
    ''' &lt;N&gt; flag. A blank line follows through ImprimeDetalhe, so a page break there reprints
    ''' the header.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        'Esta rotina imprime o nome da lotacao que esta mudando
        'quando mudar o nivel dela.
        'Os valores dela existem numa tabela temporaria que indexa atraves dos niveis
        'Sempre comecando do nivel 1 em diante.

        'nao imprimir cabecalho

        locImprimeCabecalho = False

        'imprimir novo cabecalho

        For locControle2 = 1 To parNivel

            '19/09/2001

            glbSQL = String6(locTabNiveis(locControle2).Nivel, " ") & locTabNiveis(locControle2).nome

            supImprimeLinha(glbSQL, "<N>")

        Next locControle2

        ImprimeDetalhe("")


    End Sub

    ''' <summary>
    ''' Prints "code - description" for the new cargo and a blank line, then clears locQuebrouCargo
    ''' so the name prints once per break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)


        '21/06/2004

        glbSQL = CStr(parcdCargo) & " - " & parDsCargo

        supImprimeLinha(glbSQL, "<N>")

        ImprimeDetalhe("")

        locQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints a lotação level's name and its row count, right-aligned in ten characters. This
    ''' happens only for levels within the totalization level and only when rows were counted. It
    ''' also sets locImprimeCabecalho, and asks for a page break when the current Lotacao row's
    ''' level is within the page-jump level and no break has just happened. For example, 1234 rows
    ''' prints as "     1,234".
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        'esta rotina eh responsavel expedir
        'o texto: Total das lotacoes tantas
        '        ==>  quantidade
        'a atributacao sera normal

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).reglidos Then

                'caso a saida do relatório seja para arquivo,
                'o "N" será utilizado para desabilitar o salto de pagina por over flow e
                'forçar que se imprima o cabeçalho
                'as linhas abaixo permitem que a funçao cabecalho seja camada

                If SnpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not (glbSaltouPagina) Then

                    locSaltarDePagina = True

                End If


                'desrespeitando a condição de salto de pagina por overflow

                locImprimeCabecalho = True

                '17/11/1999

                If locImprimeTotal Then

                    'CALL SUBROTINA PARA SOLTAR LINHA EM BRANCO
                    supImprimeLinha("", "")

                    'para nao repetir a impressao do total
                    locImprimeTotal = 0

                End If

                supImprimeLinha("            " & locTabNiveis(Nivel).nome, "<N><CR>")

                'impressao total normal
                loclinhaDetalhe = ""
                loclinhaDetalhe = loclinhaDetalhe & Space(10 - Len6(Format6(locTabNiveis(Nivel).reglidos, "#,###,##0")))
                loclinhaDetalhe = loclinhaDetalhe & Format6(locTabNiveis(Nivel).reglidos, "#,###,##0")

                supImprimeLinha(loclinhaDetalhe, "")

            End If

        End If

    End Sub


    '-----------------------------------------------------------------------------
    '               Inicializar_Array_De_Niveis
    '-----------------------------------------------------------------------------

    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        ' ZeraNivel blanks the entry (Nivel 0, no code, no name) for levels deeper than the new
        ' lotação. Otherwise the entry takes the current Lotacao row: Nivel equal to the index,
        ' its code, and a name made of the masked code, a hyphen and nmLotacao. Counters are
        ' zeroed in both cases.
        If ZeraNivel Then

            'para jogar vazio nos niveis mais baixos
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""

        Else

            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = SnpControleQuebra("cdLotacao").Value

            locTabNiveis(Nivel).nome = supEditaMascara(SnpControleQuebra("cdLotacao").Value, LocMascara) & "-" & SnpControleQuebra("nmLotacao").Value

        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).reglidos = 0
        locTabNiveis(Nivel).valor3 = 0

    End Sub

    '29/03/2002

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        ' When the cargo differs, this prints the previous cargo's quantity if any rows were
        ' counted. It asks for a page break when the current lotação level is within the page-jump
        ' level or cargo breaks jump pages, then starts counting the new cargo.
        If locCdCargoAnterior <> CargoLido Then

            'IMPRIMIR TOTAL COM QUEBRA DE CARGO
            If locVlrTotalCargo > 0 Then

                locQuebrouCargo = True

                'CALL SUBROTINA PARA SOLTAR LINHA EM BRANCO
                supImprimeLinha("", "")

                'para nao repetir a impressao do total
                locImprimeTotal = 0

                supImprimeLinha("                   Total do Cargo ", "<CR>")

                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"), "")

            End If

            '11/02/2005
            If (SnpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
               dadosSelecaoFuncionario.inCargoSaltaPagina) And Not (glbSaltouPagina) Then

                locSaltarDePagina = True

            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If


    End Sub

    ''' <summary>
    ''' Compares the level of the Lotacao row just reached with the deepest open level. If it is
    ''' deeper, the next level opens from the row. At the same level with a new code, its count goes
    ''' to the parent, its total prints and it reopens with the row. If it is shallower, every level
    ''' from the deepest up to the new one closes in turn, rolling counts upward and printing
    ''' totals; the levels below are blanked and the new level reopens.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim locInd As Short

        'ANALISANDO SE OCORREU QUEBRA NO CODIGO DA LOTACAO DO NIVEL CORRENTE
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then

            'Mudou de LOTACAO para PESSOA
            'por Definicao a tabela Lotacao *sempre* vem nivelada, ou seja, se o
            'o fim do nivel 1 == fim de nivel 2

            locIndNivel = locIndNivel + 1

            Inicializar_Array_De_Niveis(locIndNivel, False)

        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then

            ' Rolling reglidos into locIndNivel - 1 keeps the parent's count complete before the
            ' child is reset.
            If locTabNiveis(locIndNivel).cdLotacao <> SnpControleQuebra("cdLotacao").Value Then

                'Terminou uma LOTACAO - Quebrou o codigo da mesma
                'impressao do fechamento da lotacao, mas so quando muda
                'Soma os registros lidos p/nivel anterio

                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos

                'Faz a Impressao do total do nivel
                Imprimir_Totais_Por_Nivel(locIndNivel)

                'Jogar nas variaveis de controle apenas o campo lido do buffer
                Inicializar_Array_De_Niveis(locIndNivel, False)

            End If
        Else

            'MUDANCA DRAMATICA, NOVO CONTEXTO EMPRESARIAL, LOTACOES ALTAMENTE
            'E PROFUNDAMENTE DIFERENTES.

            For locInd = locIndNivel To NivelLido Step -1

                ' Level 0 has no parent, so its count is not rolled any further.
                If locInd > 0 Then

                    'impressao para o nivel superior
                    '11/06/2001

                    locTabNiveis(locInd - 1).reglidos = locTabNiveis(locInd - 1).reglidos + locTabNiveis(locInd).reglidos

                End If

                'impressao para o nivel inferior
                Imprimir_Totais_Por_Nivel(locInd)

                If locInd > NivelLido Then

                    'tudo o que foi totalizado eh zerado e aparece em branco
                    Inicializar_Array_De_Niveis(locInd, True)

                Else

                    'tudo o que foi totalizado eh zerado e aparece em branco
                    Inicializar_Array_De_Niveis(locInd, False)

                End If

            Next locInd

            ' After the Step -1 loop, locInd is NivelLido - 1, so locIndNivel becomes NivelLido.
            ' For example, with level 3 open and a row at level 1, levels 3 and 2 are printed and
            ' blanked, level 1 is printed and reopened, and locIndNivel becomes 1.
            locIndNivel = If(locInd >= 0, locInd + 1, 0)

        End If

    End Sub

    ''' <summary>
    ''' Prints one line and reprints the header when glbSaltouPagina is set, so any detail line can
    ''' start a page.
    ''' </summary>
    Private Sub ImprimeDetalhe(ByRef pLinha As String)

        supImprimeLinha(pLinha, "")

        If glbSaltouPagina Then

            Cabecalho()

        End If

    End Sub

#End Region

#Region " classe clsGridData já em uso "


    ''' <summary>
    ''' Binds clsGridData to trgProcessoRRA with four columns whose names equal the
    ''' DirfTopicoRRAProcesso fields. Records loaded in MostraValorApurado and rows written in Grava
    ''' therefore line up by name. Rows can be inserted, and an empty row is dropped on leaving.
    ''' </summary>
    Private Sub GradeInicializa()

        trgProcessoRRA.Clear()

        glfGrid = New clsGridData

        glfGrid.Grid = trgProcessoRRA
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = True

        glfGrid.AdicionaColuna("dsProcesso", enuGridColumnType.dbGridColumnString, "Número do Processo")
        glfGrid.AdicionaColuna("dtPagamento", enuGridColumnType.dbGridColumnDate, "Data de Pagamento")
        glfGrid.AdicionaColuna("nrMeses", enuGridColumnType.dbGridColumnNumeric, "Meses")
        glfGrid.AdicionaColuna("vlPago", enuGridColumnType.dbGridColumnCurrency, "Valor Pago")

        '-- coluna(0)

        With glfGrid.ColunaPorNome("dsProcesso")

            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .TipoColuna = enuGridColumnType.dbGridColumnString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.dbGridAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.dbGridAlignLeft

            .Largura = 40

        End With

        '-- coluna(1)

        With glfGrid.ColunaPorNome("dtPagamento")

            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False

            .Tamanho = 17

            ' Date mask DD/MM/YYYY. glfGrid_CellValidate checks this column, index 2, against the
            ' base year.
            .Mascara = "DD/MM/YYYY"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.dbGridAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.dbGridAlignLeft

        End With

        With glfGrid.ColunaPorNome("nrMeses")

            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False

            .Tamanho = 6

            .Mascara = "##0"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.dbGridAlignRight
            .AlinhamentoConteudo = SUControls.SUGridAlignment.dbGridAlignRight

        End With

        With glfGrid.ColunaPorNome("vlPago")

            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 4

            .Tamanho = 10


            .Mascara = "#,###,###,###,##0.00"

            .AlinhamentoTitulo = SUControls.SUGridAlignment.dbGridAlignRight
            .AlinhamentoConteudo = SUControls.SUGridAlignment.dbGridAlignRight

        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Keeps the data cursor on the grid's current row, so FieldByName in glfGrid_CellValidate and
    ''' the checks in Grava read the row being edited.
    ''' </summary>
    Public Sub trgProcessoRRA_RowChange() Handles trgProcessoRRA.RowChange

        Try

            glfGrid.Dados.Index = trgProcessoRRA.RowIndex

        Catch ex As Exception

            Call supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the payment date column, index 2. It cannot be blank when the row has a process
    ''' number, and a valid date must fall in the base year typed in mskAnoBase. Setting Cancel
    ''' keeps the edit open.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, _
                                    ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Try

            Select Case Col

                Case 2

                    'valida preenchimento proceso
                    If Trim(Value) = "" And Trim(glfGrid.Dados.FieldByName("dsProcesso").AsString) <> "" Then
                        supSMsgBox("Este campo tem preenchimento obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub

                    End If

                    'valida data proceso com o ano base
                    If IsDate6(Value) Then

                        ' The year text from Format6 is compared with the numeric year under
                        ' Option Strict Off, so "2016" against 2016 passes.
                        If Format6(Value, "YYYY") <> Val(mskAnoBase.Text) Then

                            supSMsgBox("O ano do pagamento não pode ser diferente do ano base.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If

                    End If

            End Select

        Catch ex As Exception

            Call supTrataErro(Err)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns nmBeneficiario for a matrícula, contract and beneficiary code. It returns an empty
    ''' string when the query fails, when no row exists or when any exception occurs, because the
    ''' Catch keeps the empty name.
    ''' </summary>
    Public Function funBuscaNomeBeneficiario(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parCdBeneficiario As Short) As String

        Dim locNome As String = Nothing
        Dim snpBeneficiario As DAORecordset = Nothing

        Try

            locNome = ""

            If Not supCreateRecordset("select * from Beneficiario where " & _
                                    "CdMatricula = " & parcdMatricula & " and " & _
                                    "SqContrato = " & parsqContrato & " And " & _
                                    "CdBeneficiario = " & Val(parCdBeneficiario), _
                                    , glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.dbOpenSnapshot, _
                                    glbPlataforma, _
                                    snpBeneficiario) Then

                GoTo funcaoSaida

            End If

            If snpBeneficiario.EOF = False Then

                locNome = snpBeneficiario("nmBeneficiario").Value

            End If

            snpBeneficiario.Close()

        Catch ex As Exception
            'Tentando corrigir erro intermitente - na execução SUSQL - melhor manter retorno nome vazio?
        End Try

funcaoSaida:

        funBuscaNomeBeneficiario = locNome

    End Function

    ''' <summary>
    ''' After an employee is picked, locks the specific-lookup button, shows the employee's status
    ''' and moves on to the topic.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            CmdBotaoConsultaEspecifica.Enabled = False

            Me.SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
            supVoltaCampo(mskcdTopico)

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

#Region " Métodos auxiliares para inicialização "

    ''' <summary>
    ''' Passes the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)
    End Sub

#End Region


    ''' <summary>
    ''' Form controls this class drives. They are declared WithEvents so the Handles clauses above
    ''' can bind the tgrnrCampo, tgrVerba and trgProcessoRRA events.
    ''' </summary>
    Public WithEvents mskCdBeneficiario As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents tgrnrCampo As SUControls.ISUGrid
    Public WithEvents mskcdSubTopico As SUControls.ISUMask
    Public WithEvents mskAnoBase As SUControls.ISUMask
    Public WithEvents mskcdTopico As SUControls.ISUMask
    Public WithEvents lbldsTopico As SUControls.ISULabel
    Public WithEvents trgProcessoRRA As SUControls.ISUGrid
    Public WithEvents cmdPrimeiroSubtopico As SUControls.ISUCommandButton
    Public WithEvents cmdSubtopicoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdProximoSubtopico As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoSubtopico As SUControls.ISUCommandButton
    Public WithEvents lbldsSubTopico As SUControls.ISULabel
    Public WithEvents tgrVerba As SUControls.ISUGrid
    Public WithEvents cmdPrimeiroTopico As SUControls.ISUCommandButton
    Public WithEvents cmdTopicoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdProximoTopico As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoTopico As SUControls.ISUCommandButton
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents mskNrCpf As SUControls.ISUMask
    Public WithEvents fraProcessoRRA As SUControls.ISUFrame
End Class
