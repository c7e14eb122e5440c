' Builds an XML document that reports, for one competence year, the monthly and thirteenth-month
' pay of each employee contract linked to a political-agent position, and saves it to disk.
' GeraArquivoRemuneracaoXML first loads lookup data into class-level fields and creates an
' auxiliary temporary table: LocVerbasVinculoDecimo maps bonds to destination verbs, and
' LocVerbasFichaTemp holds the verb list. It then writes the document header. Next it walks the
' agent/position table and queries the matching contracts for each position, ordered by CPF. For
' each contract it appends a Remuneracao element, or continues the previous one for a readmission,
' holding up to 13 RemuneracaoMensal entries whose values come from LeituraFicha. The shared
' loccancela flag is checked once per position; when set, the loops stop and the partial document
' is saved, and the function returns True only when no cancellation happened.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports System.Xml
Imports GP.Comum

Partial Public Class clrGeraTCESPXML
    Inherits SUControlador


    ''' <summary>
    ''' Every early Exit Function leaves the result False and skips saving the document. This covers
    ''' a failed query, a failed temporary-table creation and an empty verb table. Amounts come from
    ''' LeituraFicha, keyed by matricula, contract sequence, a value kind (1 to 4 here), a rubric
    ''' list and a first-of-month date string. The method also resets the class-level counters
    ''' LocTotalReg and locTotalGerado. When at least one contract completes, it sets
    ''' locUltimoGerado.
    ''' </summary>
    Private Function GeraArquivoRemuneracaoXML()
        ' Outer recordset of agent/position pairs. It is kept apart from snpWork and snpProcesso
        ' because it must stay open and positioned while each position's contract query runs.
        Dim snp As DAORecordset
        ' Amount that decides, per month, between a values block and a SemRemuneracao entry. In
        ' the thirteenth pass it holds the first nonzero rubric-6 amount found, or 0 if there is
        ' none.
        Dim locVencimento As Double
        Dim cont As Short
        Dim locMesCont As Short
        Dim locNomeVerba As String
        Dim objLeituraXML As New clsXML
        Dim locGeraReg As Boolean
        Dim locSituacao As Short
        ' Both parameter dates are kept as Object because funRetornarParametrizacao's result is
        ' stored as returned. When either is 0 the exclusion window is off. When both are nonzero
        ' they are compared directly with month numbers 1 to 13.
        Dim locDtInicio As Object
        Dim locDtFinal As Object
        Dim locElemento As XmlElement
        Dim locElementoestrutura As XmlElement
        Dim locDeducoesFalta As Double
        Dim locOutrasDeducoes As Double
        Dim locRemuneracaoBruta As Double
        Dim locVencimentoDecMensal As Double
        Dim locRemuneracaoLiquida As Double
        ' CPF of the previous contract row, starting at 0. It is assigned only when a new CPF is
        ' met and is not reset between positions. So the first contract of a CPF already seen
        ' under an earlier position takes the same-person branch below.
        Dim locCPF As Double
        ' -1 means the row opens a new Remuneracao element. 0 marks a readmission row of the same
        ' CPF, whose months are appended to the element opened by the previous row.
        Dim locTerminoCargo As Short
        Dim locMesInicio As Short
        Dim locMesTermino As Short
        ' True unless the current month falls inside the parameter window. The thirteenth pass
        ' does not reset it, so December's value carries into it.
        Dim locProcessaMes As Boolean
        Dim locTrataDecimo As Boolean
        ' Name of the auxiliary table handed to FuncionarioEmpregoAnterior for every contract. It
        ' is dropped after the position loop ends normally.
        Dim locNomeWorkAuxiliar As String
        Dim locCont As Integer

        pnlAviso.Caption = "Aguarde... Gerando Remuneração de Agentes Políticos."

        GeraArquivoRemuneracaoXML = False
        ' loccancela is shared class state checked once per position below. Clearing it here keeps
        ' a value left by an earlier run from stopping this one at the first position.
        loccancela = False

        ' Starts the bond array with a single slot (index 0). The next query then resizes it only
        ' when the bond table has rows.
        ReDim LocVerbasVinculoDecimo(0)

        Dim locsql As String

        ' Descending order puts the highest cdVinculoEmpregaticio first, so reading only the first
        ' row is enough to size the array.
        locsql = "Select * from VinculoEmpregaticio"
        locsql = locsql & " order by cdVinculoEmpregaticio desc"

        If Not supCreateRecordset(locsql, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenSnapshot, _
                              glbPlataforma, _
                              snpWork) Then Exit Function

        If Not snpWork.EOF Then
            ' Sizes the array to be indexed directly by bond code, and ReDim without Preserve also
            ' clears any earlier entries. For example, a highest code of 15 gives indexes 0 to 15.
            ' The loop below relies on every code it reads being within this range.
            ReDim LocVerbasVinculoDecimo(snpWork!cdVinculoEmpregaticio.Value)
        End If

        snpWork.Close()

        ' Two selects joined by Union with a Tipo marker. Tipo 1 rows carry the destination verb
        ' mapped from origin verb 1136, and Tipo 2 rows the one mapped from origin 1138, each tied
        ' to its bond.
        locsql = "select 1 as Tipo, cdVerbaDestino,cdVinculoEmpregaticio from VinculoEmpregaticioVerba"
        locsql = locsql & " where cdVerbaOrigem = 1136"
        locsql = locsql & " Union select 2 as Tipo, cdVerbaDestino,cdVinculoEmpregaticio from VinculoEmpregaticioVerba"
        locsql = locsql & " where cdVerbaOrigem = 1138"
        locsql = locsql & " order by cdVinculoEmpregaticio desc"

        If Not supCreateRecordset(locsql, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenSnapshot, _
                              glbPlataforma, _
                              snpWork) Then Exit Function

        While Not snpWork.EOF
            ' Tipo 1 fills cdVerbaAdto and any other Tipo fills cdVerbaAnual for that bond. If a
            ' bond has several destinations for the same origin, the last row read overwrites the
            ' earlier ones.
            If snpWork!Tipo.Value = 1 Then
                LocVerbasVinculoDecimo(snpWork!cdVinculoEmpregaticio.Value).cdVerbaAdto = snpWork!cdverbaDestino.Value
            Else
                LocVerbasVinculoDecimo(snpWork!cdVinculoEmpregaticio.Value).cdVerbaAnual = snpWork!cdverbaDestino.Value
            End If

            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' Builds the name from TMP plus the Timer6 value padded to six digits. For example, 45123
        ' gives TMP045123.
        locNomeWorkAuxiliar = "TMP" & Format6(Timer6(), "000000", 0, 0)

        ' If the auxiliary table cannot be created, the run ends with False before any document
        ' work starts.
        If Not CriaTabelaTemp(locNomeWorkAuxiliar) Then Exit Function

        ' Seeds the class-level list with 0 so it always begins with a value. Each verb code is
        ' then appended with a trailing comma; for example, codes 10 and 20 give 0,10,20, before
        ' trimming.
        LocVerbasFichaTemp = "0,"
        locsql = " SELECT * FROM TCSPVerbasAudesp "

        If Not supCreateRecordset(locsql, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenSnapshot, _
                              glbPlataforma, _
                              snpWork) Then Exit Function

        ' Collects every verb code from the table. An empty table ends the run with False, so the
        ' XML is never started without this list.
        If Not snpWork.EOF Then
            Do
                LocVerbasFichaTemp = LocVerbasFichaTemp & snpWork!cdVerba.Value & ","
                snpWork.MoveNext()
            Loop Until snpWork.EOF
            snpWork.MoveFirst()
        Else
            Exit Function
        End If

        ' Cuts the final comma. For 0,10,20, the length is 9, so the first 8 characters are kept
        ' and give 0,10,20.
        LocVerbasFichaTemp = Mid(LocVerbasFichaTemp, 1, Len6(LocVerbasFichaTemp) - 1)

        snpWork.Close()

        ' locTotalGerado counts only contract rows that pass through all 13 month entries. Rows
        ' left via ProximoProcesso are not counted.
        LocTotalReg = 0
        locTotalGerado = 0

        ' Initial situation code. It is overwritten from the parameters of each contract before
        ' any SemRemuneracao entry is written.
        locSituacao = 3

        locDtInicio = 0
        locDtFinal = 0

        Dim locRubricas As String

        ' Rubric list used for the monthly gross, deduction and net reads and for
        ' funFuncionarioTeveRemuneracao. The extra monthly amount uses rubric 5 and the thirteenth
        ' entry uses rubric 6 instead.
        locRubricas = "9,1"

       
        Dim locElemento2 As XmlElement

       
        ' The document must exist before any node is created. The declaration comes first so it
        ' precedes the root element in the saved file.
        objLeituraXML.CriaDocumento()

        objLeituraXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        ' Root element with the generic and remuneration namespace prefixes used by every element
        ' name below. The schemaLocation file name embeds the exercise year; for example, 2021
        ' gives AUDESP_REMUNERACAO_AP_2021_A.XSD.
        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoAgentesPoliticos", Nothing, Nothing)
        objLeituraXML.CriaAtributo(locElemento, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        objLeituraXML.CriaAtributo(locElemento, "xmlns:rem", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        objLeituraXML.CriaAtributo(locElemento, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        objLeituraXML.CriaAtributo(locElemento, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../remuneracao/AUDESP_REMUNERACAO_AP_" & mskExercicio.Text & "_A.XSD")

        ' CriaElemento is called with the parent as its third argument and returns the new
        ' element. Descritor becomes the current element and AnoExercicio is created inside it.
        ' Each later header element is attached to locElemento.ParentNode, which is the Descritor,
        ' so they are siblings rather than nested.
        locElemento = objLeituraXML.CriaElemento("rem:Descritor", Nothing, locElemento)
        locElemento = objLeituraXML.CriaElemento("gen:AnoExercicio", mskExercicio.FormattedText, locElemento)
        locElemento = objLeituraXML.CriaElemento("gen:TipoDocumento", "Remuneração de Agentes Políticos", locElemento.ParentNode)
        ' Entidade takes the numeric value of the first three characters of the combo text. For
        ' example, a text starting with 012 gives 12.
        locElemento = objLeituraXML.CriaElemento("gen:Entidade", Val(Mid(cboEntidade.Text, 1, 3)), locElemento.ParentNode)
        ' Municipio is padded to four digits, so 35 becomes 0035. The creation date that follows
        ' is today's date in year-month-day form.
        locElemento = objLeituraXML.CriaElemento("gen:Municipio", Format6(locCdMunicipio, "0000", 0, 0), locElemento.ParentNode)
        locElemento = objLeituraXML.CriaElemento("gen:DataCriacaoXML", Format6(Today, "YYYY-MM-DD", 0, 0), locElemento.ParentNode)
        locElemento = objLeituraXML.CriaElemento("gen:AnoReferencia", mskdtCompetencia.FormattedText, locElemento.ParentNode)


        ' Keeps the last header element, AnoReferencia. Its ParentNode.ParentNode is the root,
        ' which is where every Remuneracao element is attached. cont only counts the positions
        ' visited.
        locElementoEstrutura = locElemento
        cont = 0

        ' One row per agent/position pair, ordered by agent and then position. Each row triggers
        ' its own contract query, so one contract can appear under several agents if they share a
        ' position.
        locsql = "SELECT cdCargo, cdAgente FROM TCSPAgentesPoliticosCargos "

        locsql = locsql & " ORDER BY cdAgente,cdCargo"

        If Not supCreateRecordset(locsql, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenSnapshot, _
                              glbPlataforma, _
                              snp) Then Exit Function

        While Not snp.EOF

            cont = cont + 1

            ' Runs pending UI events so the panel text refreshes and the shared cancel flag can
            ' change between positions.
            DoEvents6()

            pnlAviso.Caption = "Aguarde... Gerando Agente Político " & snp!cdAgente.Value & "."
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True

            ' Cancellation jumps past closing the recordsets and dropping the auxiliary table,
            ' straight to saving the partial document. The result then stays False because
            ' loccancela is set.
            If loccancela Then GoTo FimGeracao

            ' Writes the main organogram into the shared selection structure when none is set. The
            ' lookup therefore happens once and is reused for later positions and later calls that
            ' read the same structure.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalizing and page-break levels. The lotação
            ' mask length is measured only when that level is positive; otherwise
            ' LocTamanhoMascara stays 0.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            locTabelaWork = "Funcionario"

            ' A work table replaces Funcionario when the selection end date differs in month/year
            ' from glbDtRef, or when inCedencia or inFuncao is set. For example, dtAte in 03/2021
            ' with glbDtRef in 05/2021 forces a work table, named Work plus the six-digit Timer6
            ' value.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
                    (dadosSelecaoFuncionario.inCedencia) Or _
                    (dadosSelecaoFuncionario.inFuncao) Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, _
                    dadosSelecaoFuncionario, _
                    False, _
                    False, _
                    False)
            End If
            ' Selects every contract of the position, joined with its person and lotação, with two
            ' derived dates per person that drive the rescission/readmission split below.
            locsql = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            locsql = locsql & "Funcionario.*, "
            locsql = locsql & " Lotacao.cdOrganograma, "
            locsql = locsql & " Lotacao.CdLotacao, "
            locsql = locsql & " Lotacao.NrNivel, "
            ' dtReadmissao is the latest admission in the competence year among the person's
            ' contracts with no rescission. It is set only if the same person also has some
            ' contract rescinded in that year, and is null otherwise.
            locsql = locsql & "(select max(dtAdmissao) from Funcionario as F1 "
            locsql = locsql & " where F1.cdPessoa = Funcionario.cdPessoa"
            locsql = locsql & " and year(F1.dtAdmissao) = " & Val(mskdtCompetencia.FormattedText)
            locsql = locsql & " and dtRescisao is null"
            locsql = locsql & " and exists(Select top 1 F2.cdPessoa from Funcionario as F2"
            locsql = locsql & " where F2.cdPessoa = F1.cdPessoa"
            locsql = locsql & " and year(F2.dtRescisao) = " & Val(mskdtCompetencia.FormattedText) & ")"
            locsql = locsql & " ) as dtReadmissao,"
            ' dtRescisaoAnt is the person's latest rescission date within the competence year, or
            ' null if there is none.
            locsql = locsql & "(select max(dtRescisao) from Funcionario as F1 "
            locsql = locsql & " where F1.cdPessoa = Funcionario.cdPessoa"
            locsql = locsql & " and year(F1.dtRescisao) = " & Val(mskdtCompetencia.FormattedText)
            locsql = locsql & " ) as dtRescisaoAnt"
            locsql = locsql & " FROM Funcionario, Pessoa , Lotacao "
            locsql = locsql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
            locsql = locsql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            ' Keeps contracts still active or rescinded in or after the competence year, and
            ' admitted in or before it. It also requires the current row's position and the
            ' selected organogram. For example, for 2021 a contract admitted in 2019 and rescinded
            ' in 2021 is included.
            locsql = locsql & " AND (Funcionario.dtRescisao IS NULL  "
            locsql = locsql & "  OR YEAR(dtRescisao) >= " & Val(mskdtCompetencia.FormattedText) & ")"
            locsql = locsql & " AND Year(Funcionario.dtAdmissao) <=  " & Val(mskdtCompetencia.FormattedText)
            locsql = locsql & " AND Funcionario.cdCargo = " & snp!cdCargo.Value & ") "
            locsql = locsql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Ordering by CPF first puts all contracts of one person next to each other, which the
            ' look-ahead below depends on. Within a person, the earlier admission comes first, so
            ' the rescinded contract precedes the readmitted one.
            locsql = locsql & " order by NrCPF, dtAdmissao, cdMatricula, sqcontrato "

            ' Rewrites the statement so it reads from the work table instead of Funcionario.
            If locTabelaWork <> "Funcionario" Then
                locsql = subTabWorkFuncionarioSubstituicao(locTabelaWork, locsql)
            End If

            DoEvents6()

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários - Cargo " & snp!cdCargo.Value & "."


            ' Opened as a snapshot so the look-ahead can step back with MovePrevious after peeking
            ' at the next row.
            If Not supCreateRecordset(locsql, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpProcesso) Then Exit Function

            While Not snpProcesso.EOF

                ' Both flags are computed per person, not per contract. A month of months 1 to 12
                ' is left out entirely only when locTrataDecimo is True, locGeraReg is False and
                ' that month's amount is 0.
                locTrataDecimo = FuncionarioEmpregoAnterior(snpProcesso!PESSOA.Value, locNomeWorkAuxiliar)

                locGeraReg = FuncionarioRescisao(snpProcesso!PESSOA.Value)


                ' Read per contract for the competence. locSituacao becomes the text of every
                ' SemRemuneracao entry, and the two dates bound the window of month numbers
                ' reported without values.
                locSituacao = funRetornarParametrizacao(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, "inSituacaoRemuneracao", mskdtCompetencia.Text)
                locDtInicio = funRetornarParametrizacao(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, "dtInicioValidadeOutraRemuneracao", mskdtCompetencia.Text)
                locDtFinal = funRetornarParametrizacao(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, "dtFinalValidadeOutraRemuneracao", mskdtCompetencia.Text)

                ' Per-contract defaults: all 12 months in range, and a new Remuneracao element to
                ' be opened.
                locMesInicio = 1
                locMesTermino = 12
                locTerminoCargo = -1

                ' The first row of a new CPF. Example: a contract rescinded in June and a
                ' readmission in August give two rows for the same CPF, and both rows carry the
                ' same per-person dates.
                If locCPF <> snpProcesso!NrCPF.Value Then

                    locCPF = snpProcesso!NrCPF.Value

                    ' When the person was both rescinded and readmitted in the year, this first
                    ' contract is cut at the rescission month. In the example it covers months 1
                    ' to 6.
                    If Not IsNull(snpProcesso!dtRescisaoAnt.Value) And Not IsNull(snpProcesso!dtReadmissao.Value) Then
                        locMesTermino = Month(snpProcesso!dtRescisaoAnt.Value)
                    End If

                    ' Peeks at the next row. If there is none, or it belongs to another CPF, the
                    ' cut is undone and the row covers all 12 months, since no continuing contract
                    ' follows. MovePrevious restores the cursor so the loop's single MoveNext
                    ' still advances by one row.
                    snpProcesso.MoveNext()

                    If Not snpProcesso.EOF Then
                        If snpProcesso!NrCPF.Value <> locCPF Then
                            locMesTermino = 12
                        End If
                    Else
                        locMesTermino = 12
                    End If

                    snpProcesso.MovePrevious()

                ElseIf Not IsNull(snpProcesso!dtReadmissao.Value) And Not IsNull(snpProcesso!dtRescisaoAnt.Value) Then
                    locMesInicio = Month(snpProcesso!dtReadmissao.Value)
                    locTerminoCargo = 0
                End If

                ' Only rows that open a new element are checked for any remuneration in the rubric
                ' list. A row with none jumps to ProximoProcesso uncounted. Readmission rows skip
                ' this check.
                If locTerminoCargo <> 0 Then

                    If Not funFuncionarioTeveRemuneracao(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas) Then
                        GoTo ProximoProcesso
                    End If


                    ' Attached to the root through the header element's grandparent. locElemento2
                    ' then stays the parent of every month entry for this row and any following
                    ' readmission row.
                    locElemento = objLeituraXML.CriaElemento("rem:Remuneracao", Nothing, locElementoEstrutura.ParentNode.ParentNode)

                    locElemento2 = locElemento

                    ' CPF is padded to 11 digits, so 1234567890 becomes 01234567890. Cargo
                    ' receives the agent code from the outer row, not the position code.
                    locElemento = objLeituraXML.CriaElemento("rem:CPF", Format6(snpProcesso!NrCPF.Value, "00000000000", 0, 0), locElemento2)
                    locElemento = objLeituraXML.CriaElemento("rem:Cargo", snp!cdAgente.Value, locElemento2)

                End If

                ' Months 1 to 11 share one pattern that only writes or skips. Month 12 can also
                ' end the row early, and pass 13 writes the thirteenth-month entry. Value reads
                ' are keyed by the first day of the month in the competence year.
                For locMesCont = 1 To 13
                    Select Case locMesCont
                        Case 1

                            ' January key; for a competence of 2021 this is 01/01/2021.
                            locNomeVerba = "01/01/" & mskdtCompetencia.Text
                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            ' First the per-person skip rule, then the month range. A month
                            ' failing either check writes nothing at all, not even a
                            ' SemRemuneracao entry.
                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    ' Each written month gets its own RemuneracaoMensal under the
                                    ' contract's Remuneracao element.
                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    ' The window applies only when both parameter dates are
                                    ' nonzero. For example, with 3 and 5, months 3, 4 and 5 are
                                    ' written as SemRemuneracao even when an amount exists.
                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    ' A zero amount or an excluded month writes the month number
                                    ' with a SemRemuneracao sibling holding locSituacao, and no
                                    ' further reads are made for it.
                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 1, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        ' MesRemuneracao and ValoresRemuneracao are siblings
                                        ' inside RemuneracaoMensal. The four value elements are
                                        ' then created inside ValoresRemuneracao: the first as its
                                        ' child, the others via ParentNode.
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 1, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        ' The rubric-5 amount is added to both gross and net but
                                        ' not to the deductions. For example, gross 5000 and
                                        ' rubric-5 amount 800 give RemuneracaoBruta 5800; net 4100
                                        ' gives RemuneracaoLiquida 4900.
                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        ' Each amount passes through
                                        ' supConverteNumeroFormatoAmericano before becoming
                                        ' element text, and the same conversion is used for all
                                        ' four values.
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        ' Kinds 2 and 3 feed the absence-deduction and
                                        ' other-deduction elements, written as read without the
                                        ' rubric-5 addition.
                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        ' Kind 4 gives the net amount, which is increased by the
                                        ' same rubric-5 amount added to the gross.
                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 2

                            ' February key, for example 01/02/2021. The rest repeats January with
                            ' month number 2.
                            locNomeVerba = "01/02/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 2, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 2, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 3
                            locNomeVerba = "01/03/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                ' Range example: a readmission row with locMesInicio 8 writes
                                ' nothing for March, because the month is outside the range.
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 3, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 3, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 4
                            locNomeVerba = "01/04/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            ' Skip example: locTrataDecimo True, locGeraReg False and an April
                            ' amount of 0 leave April out entirely. If either flag differs, a zero
                            ' April still yields a SemRemuneracao entry.
                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 4, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 4, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 5
                            locNomeVerba = "01/05/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    ' Zero-amount example: with the skip rule not met, a May
                                    ' amount of 0 writes MesRemuneracao 5 and a SemRemuneracao
                                    ' with locSituacao, and no value reads follow.
                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 5, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 5, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 6
                            ' In the June-rescission example, June is the last month written for
                            ' the first contract. Its months 7 to 11 fall outside the range and
                            ' write nothing.
                            locNomeVerba = "01/06/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 6, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 6, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 7
                            locNomeVerba = "01/07/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    ' Window example: parameter dates 7 and 9 mark July through
                                    ' September as SemRemuneracao, with locSituacao as the
                                    ' content.
                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 7, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 7, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 8
                            locNomeVerba = "01/08/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 8, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        ' A paid August inside the range and outside the window
                                        ' produces the full values block, built from five
                                        ' LeituraFicha reads keyed 01/08 plus the year.
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 8, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 9
                            locNomeVerba = "01/09/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 9, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 9, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 10
                            locNomeVerba = "01/10/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            ' October follows the same skip and range rules. An out-of-range
                            ' October simply moves to November.
                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 10, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 10, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 11
                            locNomeVerba = "01/11/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            ' November is the last month that continues to the next pass whether
                            ' or not it is written. From December on, failing a check ends the
                            ' row.
                            If Not (locTrataDecimo And Not locGeraReg And locVencimento = 0) Then
                                If locMesCont >= locMesInicio And locMesCont <= locMesTermino Then

                                    locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                                    locProcessaMes = True

                                    If locDtInicio <> 0 And locDtFinal <> 0 Then
                                        If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                            locProcessaMes = False
                                        End If
                                    End If

                                    If locVencimento = 0 Or Not locProcessaMes Then
                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 11, locElemento)
                                        locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                                    Else

                                        locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 11, locElemento)

                                        locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                        locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                        locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                        locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                        locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                        locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                        locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                        locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                                    End If

                                End If
                            End If
                        Case 12
                            locNomeVerba = "01/12/" & mskdtCompetencia.Text

                            locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)

                            ' Unlike months 1 to 11, a skipped or out-of-range December jumps to
                            ' ProximoProcesso. The thirteenth entry is then not written and
                            ' locTotalGerado is not increased; the first contract of the June
                            ' example ends here.
                            If (locTrataDecimo And Not locGeraReg And locVencimento = 0) OrElse Not (locMesCont >= locMesInicio And locMesCont <= locMesTermino) Then
                                GoTo ProximoProcesso
                            End If

                            locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                            locProcessaMes = True

                            ' Sets locProcessaMes for December, and that value is also what the
                            ' thirteenth pass starts from.
                            If locDtInicio <> 0 And locDtFinal <> 0 Then
                                If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                    locProcessaMes = False
                                End If
                            End If

                            If locVencimento = 0 Or Not locProcessaMes Then
                                locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 12, locElemento)
                                locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                            Else

                                locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 12, locElemento)

                                locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                ' December adds the rubric-5 amount to gross and net in the same
                                ' way as the other months.
                                locVencimentoDecMensal = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 5, locNomeVerba)

                                locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, locRubricas, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta + locVencimentoDecMensal), locElemento)

                                locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, locRubricas, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, locRubricas, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, locRubricas, locNomeVerba)

                                locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida + locVencimentoDecMensal), locElemento.ParentNode)
                            End If

                        Case 13

                            ' Searches January to December for the first month with a nonzero
                            ' rubric-6 amount, leaving locNomeVerba on that month for the reads
                            ' below. If none is found, locVencimento ends at 0 and locNomeVerba
                            ' holds December, which leads to SemRemuneracao.
                            For locCont = 1 To 12

                                locNomeVerba = "01/" & Format6(locCont, "00", 0, 0) & "/" & mskdtCompetencia.Text

                                locVencimento = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 6, locNomeVerba)

                                If locVencimento > 0 Then
                                    Exit For
                                End If
                            Next

                            ' Written without the range and skip checks of months 1 to 12;
                            ' December had to pass them for the loop to get here.
                            locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoMensal", Nothing, locElemento2)

                            ' locProcessaMes is not reset before this check, so a December inside
                            ' the parameter window also makes this entry SemRemuneracao. Month 13
                            ' itself falls in the window only when the final date value is 13 or
                            ' more.
                            If locDtInicio <> 0 And locDtFinal <> 0 Then
                                If locMesCont >= locDtInicio And locMesCont <= locDtFinal Then
                                    locProcessaMes = False
                                End If
                            End If

                            If locVencimento = 0 Or Not locProcessaMes Then
                                locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 13, locElemento)
                                locElemento = objLeituraXML.CriaElemento("rem:SemRemuneracao", locSituacao, locElemento.ParentNode)

                            Else

                                locElemento = objLeituraXML.CriaElemento("rem:MesRemuneracao", 13, locElemento)

                                locElemento = objLeituraXML.CriaElemento("rem:ValoresRemuneracao", Nothing, locElemento.ParentNode)

                                ' All four values use rubric 6 at the month found above, with
                                ' nothing added. For example, if the amount was found in November,
                                ' the reads are keyed 01/11 plus the year.
                                locRemuneracaoBruta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 1, 6, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoBruta", supConverteNumeroFormatoAmericano(locRemuneracaoBruta), locElemento)

                                locDeducoesFalta = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 2, 6, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:DeducoesFalta", supConverteNumeroFormatoAmericano(locDeducoesFalta), locElemento.ParentNode)

                                locOutrasDeducoes = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 3, 6, locNomeVerba)
                                locElemento = objLeituraXML.CriaElemento("rem:OutrasDeducoes", supConverteNumeroFormatoAmericano(locOutrasDeducoes), locElemento.ParentNode)

                                locRemuneracaoLiquida = LeituraFicha(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, 4, 6, locNomeVerba)

                                locElemento = objLeituraXML.CriaElemento("rem:RemuneracaoLiquida", supConverteNumeroFormatoAmericano(locRemuneracaoLiquida), locElemento.ParentNode)

                            End If
                    End Select
                Next

                ' Reached only by rows that wrote through December and the thirteenth entry. Every
                ' skip jumps past this increment.
                locTotalGerado += 1

ProximoProcesso:

                ' Advances past the current row. After the look-ahead's MovePrevious, this is the
                ' only step forward per contract.
                snpProcesso.MoveNext()

            End While

            ' Closes the contract recordset so snpProcesso can be reopened for the next position.
            snpProcesso.Close()

            snp.MoveNext()
        End While

        snp.Close()

        ' Drops the auxiliary table. This is reached only when all positions are processed without
        ' cancellation.
        Call ExcluiTabelaTemp(locNomeWorkAuxiliar)

FimGeracao:

        ' Saves even after cancellation, so a partial document can be written. The file name is
        ' locTxtNomeArqFixacaoRemuneracao plus .XML.
        objLeituraXML.SalvaDocumento(locTxtNomeArqFixacaoRemuneracao & ".XML")
        objLeituraXML.DestroiDocumento()

        objLeituraXML = Nothing

        ' Records the integration file name only when at least one contract completed all its
        ' entries.
        If locTotalGerado > 0 Then
            locUltimoGerado = txtNMArquivoIntegracao.Text
        End If

        ' The only place the result becomes True, and only when the run was not cancelled.
        If loccancela = False Then
            GeraArquivoRemuneracaoXML = True
        End If

    End Function

End Class
