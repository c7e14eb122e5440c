' Looks up, formats and maintains revenue nature codes (cdNaturezaReceita), their dated
' occurrences, levels, vigências and group links. Most functions build SQL text and run it through
' the project's recordset and container helpers against the plan database
' (enuBancoFinanceira.Plano or glbDataBasePAODBC), and some reach into per-year LOA and movement
' databases. Codes are dotted strings laid out by the mascaraAteNivel of a vigência's levels, so
' several routines strip, zero-pad and re-mask a code before comparing it with stored values.
' Readers usually take the occurrence with the latest dtAlteracao on or before a reference date,
' which defaults from glbExercicio. fugVerificarExclusaoNaturezaReceita chains many of the other
' lookups and the private validators to decide whether a nature may be deleted or deactivated,
' while the maintenance routines write through clsObjBancoDados, sometimes inside a transaction
' they open themselves.
Option Strict Off
Option Explicit On

Imports System
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Tabelas
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Constantes
Public Module modNaturezaReceita

    ''' <summary>
    ''' parTipo values that funValidaNaturezaReceitaPPALDO branches on. TP_PPA creates PPA views and
    ''' keys each row by P.CdChavePrimaria plus the PPA's dates and description. TP_LDO creates LDO
    ''' views and keys each row by P.DTAnoExercicio. funValidaNaturezaReceita picks one of the two
    ''' from the enuValidaCategoria it receives.
    ''' </summary>
    Private Const TP_PPA As Short = 1
    Private Const TP_LDO As Short = 2

    ''' <summary>
    ''' Resolves the id of the parent nature of a code within one vigência. modConsultas derives the
    ''' parent code from the level and the masked code. That code is then brought back to full
    ''' length: zero-padded to the length of the stripped mask and re-masked, so it matches how
    ''' codes are stored. Finally the id is looked up by exact code and vigência. The result is 0
    ''' when no such row exists or the query fails.
    ''' </summary>
    Public Function fugRetornaCodigoPaiNaturezaReceita(ByVal parNivelAtual As Integer, ByVal parMascaraReceita As String, ByVal paridVigencia As Integer, ByVal parNivelAtualComMascara As String) As Short

        Dim rsConsulta As New RecordSetFinanceira
        Dim locSQL As String = ""

        Dim locCodigoPai As String = modConsultas.funRetornaCodigoPai(parNivelAtual, parNivelAtualComMascara)

        Dim locTrim As String = ""

        Dim locTamanho As Short

        locTrim = supTiraMascara(locCodigoPai, locTamanho)

        ' Pads the stripped parent code with zeros up to the stripped length of the full mask. For
        ' example, if supTiraMascara turns the parent "1.1" into "11" and the mask into four
        ' characters, String6 adds 4 - 2 = 2 zeros, giving "1100". supEditaMascara on the next
        ' step then puts the separators back. If the parent code is already full length, String6
        ' receives a count of zero and adds nothing.
        locTrim = Trim(locTrim) & String6(Len6(supTiraMascara(parMascaraReceita, locTamanho)) - Len6(locTrim), "0")

        locTrim = supEditaMascara(locTrim, parMascaraReceita)

        ' Preset so that a missing row or a failed Exec leaves 0 as the answer, which callers
        ' store as "no parent".
        fugRetornaCodigoPaiNaturezaReceita = 0

        ' The filter uses both the code and idNaturezaReceitaVigencia, because the same code can
        ' exist under more than one vigência (fugReplicaNaturezaReceita checks the same pair).
        ' Without the vigência filter the lookup could return a parent from another layout.
        locSQL = " Select idNaturezaReceita " _
               & " From PPANaturezaReceita " _
               & " Where cdNaturezaReceita = " & funSQLAjustaString(locTrim) _
               & " and idNaturezaReceitaVigencia = " & paridVigencia

        rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)
        If rsConsulta.Exec() Then
            If Not rsConsulta.EOF Then
                fugRetornaCodigoPaiNaturezaReceita = rsConsulta("idNaturezaReceita")
            End If
            rsConsulta = Nothing
        End If

    End Function

        '------------------------------------------------------------------
        'Edita uma Natureza de Receita com a Máscara da Vigência da Natureza
        '------------------------------------------------------------------
        Public Function fugEditaNatReceita(parcdNaturezaReceita As String, Optional parDtReferencia As String = "") As String
        Dim locNatureza As New clsNaturezaReceita()
        Try
            ' The result is set to the raw input first. If loading the vigência or applying its
            ' mask throws, the Catch shows the translated error and the caller still gets the code
            ' it passed, unformatted.
            fugEditaNatReceita = parcdNaturezaReceita

            ' With no reference date, the vigência in force on 1 January of the working exercise
            ' (glbExercicio) decides the mask. The date is built as a dd/mm/yyyy string for
            ' CarregaVigenciaNatureza.
            If parDtReferencia = "" Then
                parDtReferencia = "01/01/" & glbExercicio
            End If

            ' The vigência must be loaded before VigenciaNaturezaReceita is used, since the mask
            ' applied on the next step comes from that loaded vigência.
            locNatureza.CarregaVigenciaNatureza(parDtReferencia)

            parcdNaturezaReceita = locNatureza.VigenciaNaturezaReceita.EditaFormataConteudoMascara(parcdNaturezaReceita)
            locNatureza = Nothing
            fugEditaNatReceita = parcdNaturezaReceita

            Exit Function

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored code of a nature given its id. The empty clsNaturezaReceita is bound to a
    ''' clsObjBancoDados before CarregaId runs, and the code is then read from that binding's Dados.
    ''' Any exception is shown as a critical message box, and the function then returns Nothing.
    ''' </summary>
    Public Function fugRetornacdNaturezaReceita(parIDNaturezaReceita As Integer) As String

        Dim naturezaReceita As New clsNaturezaReceita

        Dim dadosOrigem As New clsObjBancoDados

        Try

            ' Inicializar has to come before CarregaId. The value is read afterwards from
            ' dadosOrigem.Dados, the data set created by this binding, and not from the nature
            ' object itself.
            dadosOrigem.Inicializar(naturezaReceita, enuBancoFinanceira.Plano)

            naturezaReceita.CarregaId(parIDNaturezaReceita)

            fugRetornacdNaturezaReceita = dadosOrigem.Dados.FieldByName(PPANaturezaReceita.cdNaturezaReceita).AsString

            dadosOrigem = Nothing
            naturezaReceita = Nothing

            Exit Function

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the description of the first nature whose code starts with the given text, using the
    ''' occurrence in force on a reference date. Passing the default #12/30/1899# means "no date"
    ''' and selects 31/12 of glbExercicio. When no row matches, the function returns Nothing, which
    ''' VB compares equal to "".
    ''' </summary>
    Public Function fugRetornaDescricaoNaturezaReceita(parcdNaturezaReceita As String, Optional ByVal parRetornaNaturezaDesativada As Boolean = False, Optional ByVal parDtReferencia As Date = #12/30/1899#) As String

        Dim locSq As String = ""

        If parDtReferencia <= #12/30/1899# Then parDtReferencia = CDate6("31/12/" & glbExercicio)

        locSq = "SELECT dsNaturezaReceita"
        locSq = locSq & "  FROM PPANaturezaReceita Receita, PPANaturezaReceitaOcorrencia Ocorrencia"
        locSq = locSq & " WHERE Receita.idNaturezaReceita = Ocorrencia.idNaturezaReceita"

        ' Unless disabled natures are requested, only situation 0 occurrences qualify. This filter
        ' sits outside the MAX subquery, so when the latest occurrence up to the date has another
        ' situation, no row comes back and the description stays empty. An earlier active
        ' occurrence is not used as a fallback.
        If Not parRetornaNaturezaDesativada Then
            locSq = locSq & "   AND Ocorrencia.idSituacao = 0"
        End If
        locSq = locSq & "   AND Ocorrencia.dtAlteracao = (SELECT MAX(dtAlteracao) "
        locSq = locSq & "                                   FROM PPANaturezaReceitaOcorrencia Vigencia"
        locSq = locSq & "                                  WHERE Vigencia.idNaturezaReceita = Ocorrencia.idNaturezaReceita"
        locSq = locSq & "                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData(parDtReferencia)
        locSq = locSq & "                                )"
        locSq = locSq & "   AND Receita.cdNaturezaReceita like " & funSQLAjustaString(parcdNaturezaReceita & "%")

        Dim rsRetorno As DAORecordset

        ' Uses the DAO-style supConsultaSQL path on glbDataBasePAODBC with a server cursor. The
        ' recordset is closed only when the query succeeded, because only then was it opened.
        If (supConsultaSQL(locSq, enuCursorLocation.UseServer, glbDataBasePAODBC, rsRetorno)) Then
            If Not rsRetorno.EOF Then
                fugRetornaDescricaoNaturezaReceita = rsRetorno("dsNaturezaReceita").Value
            End If

            rsRetorno.Close()

        End If

    End Function
    ''' <summary>
    ''' Returns the description of a nature code as of a date string, which defaults to 31/12 of
    ''' glbExercicio. paridSituacao is ByRef and reports the situation of the occurrence found. If
    ''' no occurrence is found, it stays at 1 and the description is "". On exception, a message box
    ''' is shown and the function returns Nothing.
    ''' </summary>
    Public Function fugRetornadsCatNaturezaReceita(parcdNaturezaReceita As String, Optional parDtReferencia As String = "", Optional ByVal parRetornaDescricaoDesativada As Boolean = False, Optional ByRef paridSituacao As Short = 0) As String

        Dim locNatureza As clsNaturezaReceita
        Dim dadosOrigem As New clsObjBancoDados
        Dim locDescricao As String = ""

        Try

            If parDtReferencia = "" Then
                parDtReferencia = "31/12/" & glbExercicio
            End If

            locDescricao = ""
            fugRetornadsCatNaturezaReceita = ""

            locNatureza = New clsNaturezaReceita
            ' The clsNaturezaReceita must be bound before the loads. The calls then run in a fixed
            ' order: vigência first, so the code is read with that vigência's layout; then the
            ' nature itself; then its occurrence at the date, honouring the flag for disabled
            ' natures.
            dadosOrigem.Inicializar(locNatureza, enuBancoFinanceira.Plano)

            'carrega Vigencia Pai:
            locNatureza.CarregaVigenciaNatureza(parDtReferencia)
            'carrega Receita Pai:
            locNatureza.CarregaNaturezaReceita(parcdNaturezaReceita, True, 0, CDate6(parDtReferencia), parRetornaDescricaoDesativada)
            locNatureza.CarregaOcorrenciaData(parDtReferencia, False, parRetornaDescricaoDesativada)
            ' 1 is the value reported when no occurrence was loaded. When an occurrence exists,
            ' the lines below overwrite it with that occurrence's idSituacao.
            paridSituacao = 1

            If locNatureza.OcorrenciaObjBD.Dados.Count > 0 Then
                locDescricao = locNatureza.OcorrenciaObjBD.Dados.FieldByName(PPANaturezaReceitaOcorrencia.dsNaturezaReceita).AsString
                paridSituacao = locNatureza.OcorrenciaObjBD.Dados.FieldByName(PPANaturezaReceitaOcorrencia.idSituacao).AsInteger
            End If

            dadosOrigem = Nothing
            locNatureza = Nothing

            fugRetornadsCatNaturezaReceita = locDescricao

            Exit Function

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the description of a nature id from its latest occurrence dated up to 31/12 of the
    ''' year of glbDtMovimento, not of glbExercicio. The function returns "" when no occurrence
    ''' qualifies, and Nothing after a reported exception.
    ''' </summary>
    Public Function fugRetornadsNaturezaReceita(ByVal parIDNaturezaReceita As Integer) As String

        Dim naturezaReceita As clsNaturezaRecOcor
        Dim dadosOrigem As clsObjBancoDados
        Dim locDescricao As String = ""

        Try

            locDescricao = ""
            fugRetornadsNaturezaReceita = ""

            naturezaReceita = New clsNaturezaRecOcor

            dadosOrigem = New clsObjBancoDados

            dadosOrigem.Inicializar(naturezaReceita, enuBancoFinanceira.Plano)

            If (dadosOrigem.CarregaRegistro(PPANaturezaReceitaOcorrencia.idNaturezaReceita & "=" & parIDNaturezaReceita _
                                            & " AND " & PPANaturezaReceitaOcorrencia.dtAlteracao & "<=" & funSQLAjustaData("31/12/" & Year(glbDtMovimento)), True, False)) Then

                ' CarregaRegistro returns every qualifying occurrence. Ordering by dtAlteracao and
                ' moving to the last record selects the most recent one. For example, occurrences
                ' dated 2019 and 2022 with movement year 2023 yield the 2022 description.
                dadosOrigem.Dados.OrderBy(PPANaturezaReceitaOcorrencia.dtAlteracao)
                dadosOrigem.Dados.MoveLast()
                locDescricao = dadosOrigem.Dados.FieldByName(PPANaturezaReceitaOcorrencia.dsNaturezaReceita).AsString
            End If

            naturezaReceita = Nothing
            dadosOrigem = Nothing

            fugRetornadsNaturezaReceita = locDescricao

            Exit Function

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function fugRetornaNivelMascaraReceita(ByVal parcdNaturezaReceita As String, ByVal parMascaraNaturezaReceita As String) As Integer
        Dim locContainer As New clsContainer

        fugRetornaNivelMascaraReceita = 0
        locContainer.AddField("MascaraNivel", enuContainerDataType.dtString)
        ' A blank or all-space code skips the split entirely and returns the preset 0.
        If Trim(parcdNaturezaReceita) <> "" Then
            locContainer.SplitS("MascaraNivel", ".", parcdNaturezaReceita)
            locContainer.MoveLast()
            ' The loop goes backwards from the last segment and stops at the first one that is not
            ' empty. It ends when the cursor passes the first segment (BOF).
            Do While Not locContainer.BOF
                If nivelVazio(locContainer.FieldByName("MascaraNivel").AsString, locContainer.Index, parMascaraNaturezaReceita) = False Then
                    fugRetornaNivelMascaraReceita = locContainer.Index
                    locContainer = Nothing
                    Exit Function
                Else
                    locContainer.MovePrevious()
                End If
            Loop
        Else
            locContainer = Nothing
            Exit Function
        End If
        locContainer = Nothing
    End Function
    ''' <summary>
    ''' Tells whether any nature exists at a given level number of a vigência, by joining natures to
    ''' their level rows. A parIdNivel of 0 or less drops the level filter, so the question becomes
    ''' "does the vigência have any nature at all". The result is False when the query fails.
    ''' </summary>
    Public Function funExistemRegistrosFilhosReceita(ByVal parIdNivel As Integer, ByVal parIdNaturezaReceitaVigencia As Integer) As Boolean
        Dim rsConsulta As New RecordSetFinanceira
        Dim locSQL As String

        locSQL = " Select PPR.cdNaturezaReceita " _
               & " From PPANaturezaReceita PPR, PPANaturezaReceitaNivel PPN " _
               & " Where PPR.idNaturezaReceitaNivel = PPN.idNaturezaReceitaNivel  "

        funExistemRegistrosFilhosReceita = False

        If parIdNivel > 0 Then
            locSQL = locSQL & " And PPN.nrNivel= " & parIdNivel
        End If
        locSQL = locSQL & "    And PPN.idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia

        rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)

        If rsConsulta.Exec Then
            ' The answer is only True when the query ran and returned at least one row. A failed
            ' Exec keeps the preset False.
            funExistemRegistrosFilhosReceita = (rsConsulta.RecordCount > 0)
            rsConsulta = Nothing
        End If

    End Function

    ' A nomenclatura dos níveis anterior era 999 e passou a ser 99 (por isso a necessidade de converter)
    Public Function fugFormataNaturezaReceita(ByVal parcdNatureza As String, ByVal paridVigencia As Short) As String

        ' The deepest level's mascaraAteNivel, which is the mask of the full code, has every "9"
        ' replaced by "#" before it is handed to supEditaMascara. Replace with start 1 and the
        ' default count changes all of them, so "9.9.99" becomes "#.#.##".
        Dim locMascara As String = ""
        Dim locTam, locNivel As Short
        locMascara = Replace(supValorSQL(" SELECT TOP 1 mascaraAteNivel FROM PPANaturezaReceitaNivel" _
                                       & " WHERE idNaturezaReceitaVigencia = " & paridVigencia _
                                       & " ORDER BY nrNivel DESC", enuCursorLocation.UseClient, glbDataBasePAODBC, "mascaraAteNivel", ""), "9", "#", 1)
        ' locTam is the number of digit positions in the mask. For example, "#.#.##" without its
        ' dots is "###", giving 4. Shorter codes are padded to this length below.
        locTam = Len6(Replace(locMascara, ".", ""))

        ' A code of exactly the mask's length is assumed already formatted and is returned as is.
        ' For the example mask (6 characters), "1.1.00" passes through untouched.
        If locMascara.Length = parcdNatureza.Length Then
            fugFormataNaturezaReceita = parcdNatureza
            Exit Function
        End If

        ' Only a code that still contains dots goes through supTiraMascara. A digits-only code
        ' such as "11" goes straight to padding.
        If InStr(1, parcdNatureza, ".", vbTextCompare) > 0 Then
            parcdNatureza = supTiraMascara(parcdNatureza, locNivel)
        End If

        ' Zeros are appended, never prepended, so missing lower levels become zero. For example,
        ' "11" becomes "1100" for locTam 4, and supEditaMascara then lays it out as "1.1.00".
        ' Codes already at or above locTam are not padded.
        If Len6(parcdNatureza) < locTam Then
            parcdNatureza = parcdNatureza & String6(locTam - Len6(parcdNatureza), "0")
        End If

        fugFormataNaturezaReceita = supEditaMascara(parcdNatureza, locMascara)

    End Function
    ''' <summary>
    ''' Returns the id of a nature code within a vigência, or 0 when none matches.
    ''' parNaturezaReceita is ByRef, so the caller's variable is replaced by the full-length, masked
    ''' form built by fugFormataNaturezaReceita.
    ''' </summary>
    Public Function fugRetornaIdNaturezaReceita(ByRef parNaturezaReceita As String, Optional ByVal paridNaturezaVigencia As Integer = 0, Optional ByVal parExercicio As Short = 0) As Integer
        If paridNaturezaVigencia = 0 Then
            ' With no vigência given, the one in force on 1 January of parExercicio, or of
            ' glbExercicio when parExercicio is 0, is used.
            paridNaturezaVigencia = fugBuscaVigenciaNaturezaReceita(CDate("01/01/" & If(parExercicio = 0, glbExercicio, parExercicio)))
        End If
        parNaturezaReceita = fugFormataNaturezaReceita(parNaturezaReceita, paridNaturezaVigencia)
        ' The code is formatted first so that a short or unmasked input such as "11" is compared
        ' in its stored form. The "no conversion" variant of the string quoting is used here.
        fugRetornaIdNaturezaReceita = supValorSQL("SELECT idNaturezaReceita FROM PPANaturezaReceita" _
                                                & " WHERE idNaturezaReceitaVigencia = " & paridNaturezaVigencia _
                                                & "   AND cdNaturezaReceita = " & funSQLAjustaString_SQLSemConversao(parNaturezaReceita), enuCursorLocation.UseClient, glbDataBasePAODBC, "idNaturezaReceita", 0)
    End Function
    ''' <summary>
    ''' Returns the reference date of the latest vigência starting on or before the given date. When
    ''' no vigência qualifies, the result is left at the default Date value, which callers have to
    ''' recognise themselves.
    ''' </summary>
    Public Function fugBuscaDtVigenciaNatReceita(ByVal parDataVigencia As Date) As Date
        Dim locSQL As String

        locSQL = "Select top 1 dtReferencia from PPANaturezaReceitaVigencia" & _
                 " where dtReferencia <= " & funSQLAjustaDataHora(parDataVigencia)
        Dim locContainer As New clsContainer()
        CarregaSQL_PA(locSQL & " ORDER BY dtReferencia DESC", locContainer, False)

        If Not locContainer.EOF Then
            fugBuscaDtVigenciaNatReceita = locContainer.FieldByName("dtReferencia").AsDate
        End If
        locContainer = Nothing
    End Function
    ''' <summary>
    ''' Same selection as fugBuscaDtVigenciaNatReceita but returns the vigência id: the latest
    ''' dtReferencia on or before the date wins, and 0 means none. Many functions in this module use
    ''' it to turn a date or exercise into a vigência.
    ''' </summary>
    Public Function fugBuscaVigenciaNaturezaReceita(ByVal parDataVigencia As Date) As Integer
        fugBuscaVigenciaNaturezaReceita = supValorSQL("Select TOP 1 idNaturezaReceitaVigencia from PPANaturezaReceitaVigencia" &
                                                      " where dtReferencia <= " & funSQLAjustaData_SQLSemConversao(parDataVigencia) &
                                                      " ORDER BY dtReferencia DESC", enuCursorLocation.UseClient, glbDataBasePAODBC, "idNaturezaReceitaVigencia", 0)
    End Function
    ''' <summary>
    ''' Returns the id of a vigência whose dtReferencia equals the given date and time exactly, or
    ''' 0. Unlike fugBuscaVigenciaNaturezaReceita, an earlier vigência is not accepted.
    ''' </summary>
    Public Function fugBuscaUnicaVigenciaNaturezaReceita(ByVal parDataVigencia As Date) As Integer
        Dim locSQL As String

        locSQL = "Select idNaturezaReceitaVigencia, dtReferencia from PPANaturezaReceitaVigencia" & _
                 " where dtReferencia = " & funSQLAjustaDataHora(parDataVigencia)
        Dim locCont As New clsContainer
        fugBuscaUnicaVigenciaNaturezaReceita = 0
        CarregaSQL_PA(locSQL & " ORDER BY dtReferencia DESC", locCont, False)

        If Not locCont.EOF Then
            fugBuscaUnicaVigenciaNaturezaReceita = locCont.FieldByName("idNaturezaReceitaVigencia").AsInteger
        End If
        locCont = Nothing
    End Function
    ''' <summary>
    ''' Tells whether a nature id has child rows (idNaturezaReceitaPai equal to it). With
    ''' parinConsideraSomenteAtiva, only children judged active relative to pardtAlteracao count.
    ''' The date defaults to #12/30/1899#, which is then inserted into the SQL as is.
    ''' </summary>
    Public Function fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(ByVal parIDNaturezaReceita As Integer, Optional ByVal pardtAlteracao As Date = #12/30/1899#, Optional ByVal parinConsideraSomenteAtiva As Boolean = False) As Boolean

        Dim rsConsulta As New RecordSetFinanceira
        Dim locSQL As String = " SELECT PPR.idNaturezaReceite "

        fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita = False

        locSQL = " SELECT PPR.idNaturezaReceita "

        locSQL = locSQL & " FROM PPANaturezaReceita PPR "

        locSQL = locSQL & " WHERE PPR.idNaturezaReceitaPai = " & parIDNaturezaReceita
        ' A child counts as active in two cases. The first is when the occurrence picked by the
        ' first subquery has situation 0; COALESCE turns "no such occurrence" into 1, which fails
        ' the test. The second is when the child has any situation 0 occurrence on or after
        ' pardtAlteracao. Both branches ignore a child occurrence if the parent has an active
        ' idTipo 1 occurrence dated after pardtAlteracao and not after that child occurrence.
        If parinConsideraSomenteAtiva Then
            locSQL = locSQL & " AND ( COALESCE((SELECT idsituacao"
            locSQL = locSQL & "                   FROM PPANaturezaReceitaOcorrencia ppndo1"
            locSQL = locSQL & "                  Where PPR.idNaturezaReceita = ppndo1.idNaturezaReceita"
            locSQL = locSQL & "                    AND dtalteracao = (SELECT Max (dtalteracao)"
            locSQL = locSQL & "                                         FROM   ppanaturezareceitaocorrencia ppndo2"
            locSQL = locSQL & "                                        Where ppndo1.idNaturezaReceita = ppndo2.idNaturezaReceita"
            locSQL = locSQL & "                                          AND PPNDO1.dtAlteracao >= " & funSQLAjustaData(pardtAlteracao) & ")"
            locSQL = locSQL & "                    AND NOT EXISTS (SELECT 1 FROM PPANaturezaReceitaOcorrencia Pai"
            locSQL = locSQL & "                                     Where Pai.idNaturezaReceita = PPR.idNaturezaReceitaPai"
            locSQL = locSQL & "                                       AND Pai.idSituacao = 0"
            locSQL = locSQL & "                                       AND Pai.idTipo = 1"
            locSQL = locSQL & "                                       AND Pai.dtAlteracao > " & funSQLAjustaData(pardtAlteracao)
            locSQL = locSQL & "                                       AND Pai.dtAlteracao <= ppndo1.dtAlteracao)"
            locSQL = locSQL & "               ),1) = 0"
            locSQL = locSQL & "       OR EXISTS (SELECT 1"
            locSQL = locSQL & "                    FROM PPANaturezaReceitaOcorrencia ppndo3"
            locSQL = locSQL & "                   Where PPR.idNaturezaReceita = ppndo3.idNaturezaReceita"
            locSQL = locSQL & "                     AND dtalteracao >= " & funSQLAjustaData(pardtAlteracao)
            locSQL = locSQL & "                     AND idsituacao = 0"
            locSQL = locSQL & "                     AND NOT EXISTS (SELECT 1 FROM PPANaturezaReceitaOcorrencia Pai"
            locSQL = locSQL & "                                      Where Pai.idNaturezaReceita = PPR.idNaturezaReceitaPai"
            locSQL = locSQL & "                                        AND Pai.idSituacao = 0"
            locSQL = locSQL & "                                        AND Pai.idTipo = 1"
            locSQL = locSQL & "                                        AND Pai.dtAlteracao > " & funSQLAjustaData(pardtAlteracao)
            locSQL = locSQL & "                                        AND Pai.dtAlteracao <= ppndo3.dtAlteracao))"
            locSQL = locSQL & "    )"
        End If

        rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)

        If rsConsulta.Exec Then
            ' The result is True only when at least one child row came back. A failed query or an
            ' empty result leaves False.
            If Not rsConsulta.EOF Then
                fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita = (rsConsulta.RecordCount > 0)
            End If
        End If
        rsConsulta = Nothing
    End Function

    ''' <summary>
    ''' Checks for children by code pattern rather than by parent id. The code is cut to its deepest
    ''' non-empty level (see fugRetornaNivelMascaraReceita), and a search is made for natures whose
    ''' code starts with that prefix at the next level.
    ''' </summary>
    Public Function fugNaturezaPossuiFilhosReceita_ViaCdNaturezaReceita(ByVal parcdNaturezaReceita As String, ByVal parMascaraNaturezaReceita As String) As Boolean
        Dim rsConsulta As New RecordSetFinanceira
        Dim locSQL As String = ""
        Dim locCPelaMascara As String = ""
        Dim locNivel As Short
        Dim locNatMinusNivel As String = ""
        Dim locSplit() As String

        Dim locNivelNaturezaReceita As Short = fugRetornaNivelMascaraReceita(parcdNaturezaReceita, parMascaraNaturezaReceita)

        fugNaturezaPossuiFilhosReceita_ViaCdNaturezaReceita = False
        locSplit = Split6(parcdNaturezaReceita, ".", -1, CompareMethod.Binary)

        For locNivel = 0 To locNivelNaturezaReceita - 1
            locNatMinusNivel = locNatMinusNivel & If(Trim(locNatMinusNivel) = "", "", ".") & locSplit(locNivel)
        Next

        locCPelaMascara = locNatMinusNivel

        locSQL = "SELECT idNaturezaReceita FROM PPANaturezaReceita "
        locSQL = locSQL & "WHERE cdNaturezaReceita like " & funSQLAjustaString(locCPelaMascara & "%") & " AND "
        ' The next level is expressed as level + 1 and compared with idNaturezaReceitaNivel. The
        ' LIKE prefix means a code such as "1.1.20" would also match the prefix "1.1.2".
        locSQL = locSQL & "idNaturezaReceitaNivel = " & locNivelNaturezaReceita + 1

        rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)
        If rsConsulta.Exec Then
            If Not rsConsulta.EOF Then
                fugNaturezaPossuiFilhosReceita_ViaCdNaturezaReceita = (rsConsulta.RecordCount > 0)
            End If
            rsConsulta = Nothing
        End If
    End Function
    ''' <summary>
    ''' Turns a nature into a synthetic one by rewriting its occurrence in force at pardtAlteracao
    ''' with idTipo set to Sintetica. Only active (situation 0), not-yet-synthetic occurrences are
    ''' picked up. If no such occurrence exists, nothing is written and the function still returns
    ''' True. It returns False with parMensagemErro filled when a revenue in that year's movement
    ''' database already uses the nature, or when the write fails.
    ''' </summary>
    Public Function fugAtualizaRegistroSinteticoReceita(ByVal parIDNaturezaReceita As Integer, ByVal pardtAlteracao As Date, ByRef parMensagemErro As String) As Boolean

        Dim locSQL As String = "         SELECT NRO.* "
        Dim locSQLFinal As String = ""

        Dim Ds, DsAno As New RecordSetFinanceira
        Dim locContainer As New clsContainer
        Dim locObjBD As New clsObjBancoDados
        Dim locNatureza As New clsNaturezaReceita

        locSQL = locSQL & "       ,NR.* "
        locSQL = locSQL & "  FROM PPANaturezaReceitaOcorrencia NRO "
        locSQL = locSQL & "  JOIN PPANaturezaReceita NR "
        locSQL = locSQL & "    ON NR.idNaturezaReceita = NRO.idNaturezaReceita "
        locSQL = locSQL & " WHERE NRO.idNaturezaReceita = " & parIDNaturezaReceita
        locSQL = locSQL & "   AND NRO.idSituacao = " & 0 'ativo
        locSQL = locSQL & "   AND NRO.idTipo <> " & 1 'sintetica.
        locSQL = locSQL & "   AND NRO.dtAlteracao = (SELECT MAX(X.dtAlteracao) "
        locSQL = locSQL & "                            FROM PPANaturezaReceitaOcorrencia X "
        locSQL = locSQL & "                           WHERE X.idNaturezaReceita = NRO.idNaturezaReceita "
        locSQL = locSQL & "                             AND X.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")"

        ' The occurrence and the nature row come back joined in one container. Both bindings below
        ' are filled from this same record.
        locContainer.LoadFromSQL(locSQL, glbDataBasePAODBC, 0, False)

        If Not locContainer.EOF Then
            Dim bolSeguir As Boolean = True

            ' For a year other than the working exercise, the movement database of that year is
            ' only checked if DIRETORIOBASES lists it. When it is not listed, bolSeguir becomes
            ' False, the revenue check is skipped and the change proceeds. A failed lookup aborts
            ' with False.
            If Year(pardtAlteracao) <> glbExercicio Then
                locSQL = "SELECT TOP 1 1"
                locSQL = locSQL & " FROM DIRETORIOBASES"
                locSQL = locSQL & " WHERE dtExercicio = " & Year(pardtAlteracao)
                DsAno.setSQL(locSQL, enuBancoFinanceira.Plano)
                If Not DsAno.Exec Then Exit Function
                bolSeguir = Not DsAno.EOF
            End If

            If bolSeguir Then
                ' Builds the name of that year's movement database from glbPrefixoSql without its
                ' last three characters, followed by the last two digits of the year, "_CPE" and
                ' the full year. For 2024, Mid("2024", 3, 3) gives "24", so the name ends in
                ' "24_CPE2024.dbo.".
                locSQLFinal = Mid(glbPrefixoSql, 1, Len6(glbPrefixoSql) - 3) & Mid(Year(pardtAlteracao), Len6(Year(pardtAlteracao)) - 1, 3) & "_CPE" & Year(pardtAlteracao) & ".dbo."
                Ds.setSQL("SELECT cdReceita, cdNaturezaReceita FROM " & locSQLFinal & "dataview_receita WHERE idNaturezaReceita = " & parIDNaturezaReceita, enuBancoFinanceira.MovimentoAtual)
                Ds.Exec()
                ' Any revenue linked to the nature blocks the change, because a nature that has
                ' revenues cannot become synthetic. The first revenue found is named in the
                ' message.
                If Not Ds.EOF Then
                    parMensagemErro = "Natureza da Receita '" & Ds("cdNaturezaReceita") & "' possui " &
                                      "Receita " & Ds("cdReceita") & " cadastrada, não pode ser definida como sintética."
                    Exit Function
                End If
            End If

            ' The nature binding and its occurrence binding are both loaded from the joined
            ' record. Only idTipo on the occurrence is changed before Grava, which is called
            ' without validation.
            locObjBD.Inicializar(locNatureza, enuBancoFinanceira.Plano)
            locObjBD.Dados.LoadRecordFromContainer(locContainer)
            locNatureza.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locContainer)
            locNatureza.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = enuTipoNaturezaReceita.Sintetica
            If (Not locObjBD.Grava(False, parMensagemErro)) Then
                Exit Function
            End If
        End If

        locContainer = Nothing
        locObjBD = Nothing
        locNatureza = Nothing
        fugAtualizaRegistroSinteticoReceita = True
    End Function

    '-------------------------------------------------------------
    'Funcao que atualiza os filhos da natureza de receita ou seleciona os filhos.
    'obs: funcao que aceita apenas 6.0
    '-------------------------------------------------------------
    Public Function fugAtualizaFilhosReceita(ByVal parIDNaturezaReceita As Short, ByVal paridNaturezaReceitaNivel As Short, ByVal parcdNaturezaReceita As String, ByVal parIdNaturezaReceitaVigencia As Integer) As Boolean

        ' Relinks the children of a nature. Using the nature's level number, it takes that many
        ' code segments as a prefix, finds the natures of the same vigência at the next level
        ' whose code starts with the prefix, and sets their idNaturezaReceitaPai to
        ' parIDNaturezaReceita. It returns True when the searches ran, including when there were
        ' no children.
        fugAtualizaFilhosReceita = False

        Dim rsParent As New RecordSetFinanceira
        Dim rsConsulta As New RecordSetFinanceira
        Dim rsPai As New RecordSetFinanceira
        Dim locSQL As String = "         SELECT nrNivel "
        Dim locCat As String = ""
        Dim locSplit() As String
        Dim locNivel As Short

        ' paridNaturezaReceitaNivel is a level row id, not a level number, so its nrNivel is read
        ' first to know how many segments form the prefix.
        locSQL = locSQL & "  FROM PPANaturezaReceitaNivel "
        locSQL = locSQL & " WHERE idNaturezaReceitaNivel = " & paridNaturezaReceitaNivel

        rsPai.setSQL(locSQL, enuBancoFinanceira.Plano)

        If rsPai.Exec Then
            locSplit = Split6(parcdNaturezaReceita, ".", -1, CompareMethod.Binary)
            For locNivel = 0 To rsPai("NrNivel") - 1
                locCat = locCat & If(Trim(locCat) = "", "", ".") & locSplit(locNivel)
            Next

            locSQL = "         SELECT idNaturezaReceita "
            locSQL = locSQL & "  FROM PPANaturezaReceita NR "
            locSQL = locSQL & "  INNER JOIN PPANaturezaReceitaNivel NRN ON "
            locSQL = locSQL & "  NRN.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel "
            locSQL = locSQL & " WHERE NR.cdNaturezaReceita like " & funSQLAjustaString(locCat & "%")
            locSQL &= "   AND NRN.nrNivel = " & rsPai("NrNivel") + 1
            locSQL = locSQL & "   AND NR.idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia

            rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)
            If rsConsulta.Exec Then
                If Not rsConsulta.EOF Then
                    ' The transaction is opened only when at least one child was found, so an
                    ' empty result neither begins nor commits a transaction. The updates run one
                    ' per child inside it.
                    sugBeginTrans()
                    Do While Not rsConsulta.EOF
                        Dim locCodigoFilho As Short
                        locCodigoFilho = rsConsulta("idNaturezaReceita")

                        locSQL = " UPDATE PPANaturezaReceita SET idnaturezaReceitaPai = " & parIDNaturezaReceita & " WHERE idNaturezaReceita = " & locCodigoFilho
                        rsParent.setSQL(locSQL, enuBancoFinanceira.Plano)

                        If Not rsParent.Exec Then
                            Exit Function
                        End If

                        rsConsulta.MoveNext()
                    Loop
                    sugCommitTrans()
                End If
                ' Reached whenever the child query executed, whether or not any rows were updated.
                fugAtualizaFilhosReceita = True

                rsParent = Nothing
                rsConsulta = Nothing
                rsPai = Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the group memberships of a parent nature to a child nature. For every group the
    ''' parent belongs to (optionally only the group version current at pardtAlteracao), a
    ''' PPANaturezaReceitaGruposRec row linking the child is added, unless the child is already
    ''' registered in that group for that group's dtAlteracao. It returns True once all rows are
    ''' processed, and False if the query or any insert fails.
    ''' </summary>
    Public Function fugAtualizaRegistroGrupoNaturezaReceita(ByVal parIdNaturezaPai As Integer, ByVal parIdNatureza As Integer _
                                                           , ByVal paridNaturezaVigencia As Integer, Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Boolean
        Dim rsDado As New RecordSetFinanceira
        Dim locSQL As String = "         SELECT PPG.idGrupoAssunto "

        ' The container writes to PPANaturezaReceitaGruposRec with GeraId on, so each Executar
        ' generates a new idNaturezaReceitaGruposRec instead of expecting one from the caller.
        Dim obj As New clsContainerDB
        obj.Inicializar("PPANaturezaReceitaGruposRec", enuBancoFinanceira.Plano, enuCursorLocation.UseClient)
        obj.GeraId = True
        obj.CamposChave = "idNaturezaReceitaGruposRec"

        locSQL = locSQL & "       ,PPG.idNaturezaReceitaGrupos "
        locSQL = locSQL & "       ,PPG.dtAlteracao "
        locSQL = locSQL & "  FROM PPANaturezaReceitaGruposRec PPGD "
        locSQL = locSQL & "  JOIN PPANaturezaReceitaGrupos PPG "
        locSQL = locSQL & "    ON PPG.idNaturezaReceitaGrupos = PPGD.idNaturezaReceitaGrupos "
        locSQL = locSQL & "  JOIN PPANaturezaReceita PPN "
        locSQL = locSQL & "    ON PPN.idNaturezaReceitaVigencia = PPG.idNaturezaReceitaVigencia "
        locSQL = locSQL & "   AND PPN.idNaturezaReceita = PPGD.idNaturezaReceita "
        locSQL = locSQL & " WHERE PPGD.idNaturezaReceita = " & parIdNaturezaPai
        ' The #12/30/1899# default means "no date". In that case every group version linked to the
        ' parent is copied. With a date, only the latest version of each group up to that date is
        ' kept.
        If pardtAlteracao > #12/30/1899# Then
            locSQL = locSQL & "AND PPG.dtAlteracao = (SELECT MAX (dtAlteracao) "
            locSQL = locSQL & "                         FROM PPANaturezaReceitaGrupos VIGENCIA "
            locSQL = locSQL & "                        WHERE VIGENCIA.idGrupoAssunto = PPG.idGrupoAssunto "
            locSQL = locSQL & "                          AND VIGENCIA.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")  "

        End If

        rsDado.setSQL(locSQL, enuBancoFinanceira.Plano)
        If (rsDado.Exec) Then
            Do While Not rsDado.EOF
                ' The duplicate check runs per group and version, so calling the function again
                ' for the same pair does not insert the same membership twice.
                If Not fugNaturezaReceitaCadastradaGrupo(parIdNatureza, rsDado("idGrupoAssunto"), rsDado("dtAlteracao")) Then
                    obj.Data.FieldByName("idNaturezaReceitaGrupos").AsInteger = rsDado("idNaturezaReceitaGrupos")
                    obj.Data.FieldByName("idNaturezaReceita").AsInteger = parIdNatureza
                    If Not obj.Executar Then
                        Exit Function
                    End If
                    ' After each insert, the container's data is cleared and a single blank record
                    ' is added. This way the next matching group is written as a new row and does
                    ' not change the one just saved.
                    obj.Data.DeleteAll()
                    obj.Data.Insert()
                End If
                rsDado.MoveNext()
            Loop
            rsDado = Nothing
            obj = Nothing
            fugAtualizaRegistroGrupoNaturezaReceita = True
        End If
    End Function

    ''' <summary>
    ''' Tells whether a nature already belongs to a group (by idGrupoAssunto) through any group
    ''' version. With a date, only the version whose dtAlteracao equals that date counts. The result
    ''' is False when the query fails.
    ''' </summary>
    Public Function fugNaturezaReceitaCadastradaGrupo(ByVal parIdNatureza As Integer, ByVal parIdGrupoAssunto As Integer _
                                                            , Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Boolean
        Dim rsRetorno As New RecordSetFinanceira
        Dim locSQL As String = "SELECT TOP 1 1 FROM PPANaturezaReceitaGrupos PPANDG, PPANaturezaReceitaGruposRec PPANDGD WHERE PPANDG.idGrupoAssunto = " & parIdGrupoAssunto
        locSQL = locSQL & " AND PPANDGD.idNaturezaReceitaGrupos = PPANDG.idNaturezaReceitaGrupos AND PPANDGD.idNaturezaReceita = " & parIdNatureza
        If pardtAlteracao > #12/30/1899# Then
            locSQL = locSQL & " AND PPANDG.dtAlteracao = " & funSQLAjustaData(pardtAlteracao)
        End If

        rsRetorno.setSQL(locSQL, enuBancoFinanceira.Plano)
        If rsRetorno.Exec Then
            fugNaturezaReceitaCadastradaGrupo = Not rsRetorno.EOF
            rsRetorno = Nothing
        End If
    End Function


    ''' <summary>
    ''' Returns the latest vigência reference date whose year is not after glbExercicio. Unlike
    ''' fugBuscaDtVigenciaNatReceita, any date within the exercise year qualifies. The result keeps
    ''' the Date default when no row is returned.
    ''' </summary>
    Public Function fugBuscaVigenciaUnicaReceita() As Date
        Dim rsConsulta As New RecordSetFinanceira
        Dim locSQL As String = "SELECT max(dtReferencia) as dtReferencia"
        locSQL = locSQL & " FROM PPANaturezaReceitaVigencia"
        locSQL = locSQL & " WHERE year(dtReferencia) <= " & glbExercicio
        rsConsulta.setSQL(locSQL, enuBancoFinanceira.Plano)
        rsConsulta.Exec()
        If Not rsConsulta.EOF Then
            fugBuscaVigenciaUnicaReceita = rsConsulta("DtReferencia")
        End If
        rsConsulta = Nothing
    End Function

    ''' <summary>
    ''' Returns the ids of natures belonging to any of the given group codes, as a comma-separated
    ''' string. Only groups active (situation 0) in the version current at pardtMovimento, within
    ''' the vigência of that date, are used. With parIDNaturezaReceita the search narrows to that
    ''' one nature. When nothing matches, the result is Nothing, which VB compares equal to "".
    ''' </summary>
    Public Function fugRetornaNaturezaReceitaVariosGrupos(ByVal parGrupo As Object, ByVal pardtMovimento As Date, Optional ByVal parIDNaturezaReceita As Integer = 0) As String
        Dim locIDVigencia As Short = fugBuscaVigenciaNaturezaReceita(pardtMovimento)
        Dim locString As String = ""
        Dim locCodigo As Object = Nothing
        Dim locContainer As New clsContainer
        Dim locSql As String = ""

        ' parGrupo can be any enumerable of group codes. The codes are joined as "1, 5, 7" and
        ' inserted into an IN list as they are, so they must be numeric codes.
        For Each locCodigo In parGrupo
            If Trim(locString) <> "" Then locString = locString & ", "
            locString = locString & locCodigo
        Next

        locSql = "SELECT PPANaturezaReceitaGruposRec.idNaturezaReceita"
        locSql = locSql & "  FROM PPANaturezaReceitaGruposRec, PPANaturezaReceitaGrupos, PPAGrupoAssunto  "
        locSql = locSql & " WHERE PPANaturezaReceitaGrupos.idNaturezaReceitaVigencia = " & locIDVigencia
        locSql = locSql & "   AND PPANaturezaReceitaGrupos.idNaturezaReceitaGrupos = PPANaturezaReceitaGruposRec.idNaturezaReceitaGrupos"
        locSql = locSql & "   AND PPAGrupoAssunto.idGrupoAssunto = PPANaturezaReceitaGrupos.idGrupoAssunto"
        locSql = locSql & "   AND PPAGrupoAssunto.cdGrupoAssunto IN (" & locString & ")"
        If parIDNaturezaReceita > 0 Then
            locSql = locSql & " AND PPANaturezaReceitaGruposRec.idNaturezaReceita = " & parIDNaturezaReceita
        End If
        ' The situation filter is applied to the version picked by the MAX subquery. A group whose
        ' latest version up to the date is inactive therefore contributes nothing, even if an
        ' older version was active.
        locSql = locSql & "   AND PPANaturezaReceitaGrupos.idSituacao = 0"
        locSql = locSql & "   AND PPANaturezaReceitaGrupos.dtAlteracao = (SELECT MAX(dtAlteracao)"
        locSql = locSql & "                                                 FROM PPANaturezaReceitaGrupos PCG"
        locSql = locSql & "                                                WHERE PCG.idNaturezaReceitaVigencia = PPANaturezaReceitaGrupos.idNaturezaReceitaVigencia"
        locSql = locSql & "                                                  AND PCG.idGrupoAssunto = PPANaturezaReceitaGrupos.idGrupoAssunto"
        locSql = locSql & "                                                  AND PCG.dtAlteracao <= " & funSQLAjustaData(pardtMovimento) & ")"
        locSql = locSql & " ORDER BY PPAGrupoAssunto.cdGrupoAssunto"

        CarregaSQL_PA(locSql, locContainer, False)

        ' Join collects the idNaturezaReceita of every loaded row. For example, three matching
        ' rows 10, 12 and 15 give "10,12,15".
        If Not locContainer.EOF Then
            fugRetornaNaturezaReceitaVariosGrupos = locContainer.FieldByName("idNaturezaReceita").Join(",")
        End If

        locContainer = Nothing

    End Function

    ''' <summary>
    ''' Returns the distinct group codes of one or more natures. parNaturezaReceita is a
    ''' comma-separated id list placed inside IN (...). Only groups of the revenue nature type that
    ''' are active in their version current at parDtVigencia, within that date's vigência, are
    ''' considered.
    ''' </summary>
    Public Function fugRetornaGrupoAssuntoNaturezaReceita(ByVal parNaturezaReceita As String, ByVal parDtVigencia As DateTime, Optional ByVal parValorVazio As String = "") As String
        Dim locSq As String = "SELECT DISTINCT PPGA.cdGrupoAssunto"
        Dim locRet As String
        Dim rsResultado As New clsContainer

        CarregaSQL_PA(locSq & "  FROM PPANaturezaReceitaGrupos PPG," _
                            & "       PPAGrupoAssunto PPGA," _
                            & "       PPANaturezaReceitaGruposRec PPAGC" _
                            & " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto" _
                            & "   AND PPAGC.idNaturezaReceitaGrupos = PPG.idNaturezaReceitaGrupos" _
                            & "   AND PPG.idNaturezaReceitaVigencia = " & fugBuscaVigenciaNaturezaReceita(parDtVigencia) _
                            & "   AND PPGA.idTipoGrupoAssunto = " & enuTipoGrupoAssunto.tgaNaturezaReceita _
                            & "   AND PPAGC.idNaturezaReceita in (" & parNaturezaReceita & ")" _
                            & "   AND PPG.idSituacao = 0" _
                            & "   AND PPG.dtAlteracao = (SELECT MAX(dtAlteracao)" _
                            & "                            FROM PPANaturezaReceitaGrupos PCG" _
                            & "                           WHERE PCG.idNaturezaReceitaVigencia = PPG.idNaturezaReceitaVigencia" _
                            & "                             AND PCG.idGrupoAssunto = PPG.idGrupoAssunto" _
                            & "                             AND PCG.dtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")", rsResultado, False)

        ' When no group matched, Join yields "" and the caller's parValorVazio is returned
        ' instead, so callers can choose what "no group" looks like.
        locRet = rsResultado.FieldByName("cdGrupoAssunto").Join(",")
        If locRet = "" Then
            locRet = parValorVazio
        End If

        fugRetornaGrupoAssuntoNaturezaReceita = locRet

        rsResultado = Nothing

    End Function

    ''' <summary>
    ''' Returns the first group of a nature in a vigência, ordered by idGrupoAssunto, and its
    ''' description through the ByRef parDescricaoGrupo. Group situation and version date are not
    ''' filtered here.
    ''' </summary>
    Public Function fugRetornaGrupoNaturezaReceita(ByVal parIDNaturezaReceita As Integer, ByVal parIdNaturezaReceitaVigencia As Integer, ByRef parDescricaoGrupo As String) As Integer

        Dim rsRetorno As New RecordSetFinanceira
        Dim locSQL As String = "SELECT "
        ' -1 means "no group", and it is also the result when the query fails. In both cases
        ' parDescricaoGrupo is left unchanged.
        fugRetornaGrupoNaturezaReceita = -1

        locSQL = locSQL & "PPANaturezaReceitaGrupos.idGrupoAssunto AS idGrupoAssunto, "
        locSQL = locSQL & "PPAGrupoAssunto.cdGrupoAssunto AS cdGrupoAssunto, "
        locSQL = locSQL & "PPAGrupoAssunto.dsGrupoAssunto as dsGrupoAssunto "
        locSQL = locSQL & "FROM PPANaturezaReceitaGruposRec "
        locSQL = locSQL & "INNER JOIN PPANaturezaReceitaGrupos ON PPANaturezaReceitaGrupos.idNaturezaReceitaGrupos = PPANaturezaReceitaGruposRec.idNaturezaReceitaGrupos "
        locSQL = locSQL & "INNER JOIN PPAGrupoAssunto ON PPAGrupoAssunto.idGrupoAssunto = PPANaturezaReceitaGrupos.idGrupoAssunto "
        locSQL = locSQL & " WHERE PPANaturezaReceitaGruposRec.idNaturezaReceita = " & parIDNaturezaReceita
        locSQL = locSQL & " AND PPANaturezaReceitaGrupos.idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia
        locSQL = locSQL & " ORDER BY idGrupoAssunto"

        rsRetorno.setSQL(locSQL, enuBancoFinanceira.Plano)

        If rsRetorno.Exec Then
            If Not rsRetorno.EOF Then
                fugRetornaGrupoNaturezaReceita = rsRetorno("idGrupoAssunto")
                parDescricaoGrupo = rsRetorno("dsGrupoAssunto")
            End If
            rsRetorno = Nothing
        End If

    End Function

    ''' <summary>
    ''' Decides whether a nature (given by code and date) may be deleted or deactivated. It returns
    ''' True only when no check found a use, and otherwise fills parDsMensagem. When
    ''' parModuloChamada is salvar, most findings are appended to parDsMensagem and checking goes
    ''' on; otherwise the first finding replaces the message and ends the function. With
    ''' parImportaDadosCadastrais_Orcamento, uses are written to a critic report instead of
    ''' blocking. parCatEconomica is ByRef and comes back formatted.
    ''' </summary>
    Public Function fugVerificarExclusaoNaturezaReceita(ByRef parCatEconomica As String, ByVal parDtVigencia As Date _
                                                        , ByRef parDsMensagem As String _
                                                        , Optional ByVal parModuloChamada As Short = 0 _
                                                        , Optional parImportaDadosCadastrais_Orcamento As Boolean = False _
                                                        , Optional ByVal parCdUG As Short = 0 _
                                                        , Optional ByVal parModuloChamador As String = "" _
                                                        , Optional ByVal parEhExclusao As Boolean = False _
                                                        , Optional ByVal parAtualizaInformacoes As Boolean = False) As Boolean

        Dim rsConsulta As DAORecordset
        Dim rsMovimento As DAORecordset
        Dim locAno As Short
        Dim rsPlano As DAORecordset
        Dim varNatureza As String = ""
        Dim varConta As String
        Dim varSQL As String = ""
        Dim varNoMinimo As String = ""
        Dim varNoInferior As String = ""
        Dim varPPA As String = ""
        Dim locChavePrimaria As Short
        Dim ContainerCampos As clsContainer
        Dim locMensagemPPA As String = ""
        Dim locMensagemLDO As String = ""

        Dim locNat As New clsNaturezaReceita
        ' The mask of the vigência in force on 1 January of glbExercicio is loaded once here. It
        ' is only used further down, to rebuild codes for the older LOA tables that store
        ' cdCategoriaEconomica.
        locNat.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)

        Dim varMascaraNatureza As String = locNat.VigenciaNaturezaReceita.funRetornaMascaraEdicao()

        ' False is the default answer, so every early Exit Function below, including failed
        ' queries, means "may not be removed".
        fugVerificarExclusaoNaturezaReceita = False

        Dim locVigencia As Integer = fugBuscaVigenciaNaturezaReceita(parDtVigencia)
        ' The ByRef call replaces parCatEconomica with its full masked form, so every message and
        ' every funRetornaNivel call below works on the complete code.
        Dim locIDNatureza As Integer = fugRetornaIdNaturezaReceita(parCatEconomica, locVigencia)

        ' The child check and the LOA availability check are skipped when importing budget
        ' registration data.
        If Not parImportaDadosCadastrais_Orcamento Then

            If Not parAtualizaInformacoes Then
                ' Only active children count. In salvar mode the message is kept and checking
                ' continues so that later findings can be appended; in any other mode the function
                ' returns immediately.
                If fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(locIDNatureza, parDtVigencia, True) Then
                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                        parDsMensagem = "Existe nível inferior cadastrado para esta Natureza " & parCatEconomica & "." & vbCrLf _
                                         & "Portanto este registro não poderá ser excluído/desativado."
                    Else
                        parDsMensagem = "Existe nível inferior cadastrado para esta Natureza " & parCatEconomica & _
                                        ", não poderá ser excluída/desativada!"
                        Exit Function
                    End If
                End If
            End If

            'Emite mensagem de erro caso o banco não esteja disponível.
            For locAno = CInt(Right(Year(parDtVigencia), 2)) To 99
                ' The loop runs from the two-digit year of the vigência up to 99. A -1 in
                ' glbErroBancoLOA for a year marks a LOA database that could not be opened, and
                ' removal is refused for it. The message prints the year as locAno + 2000, so 25
                ' reads 2025.
                If glbErroBancoLOA(locAno) = -1 Then
                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                        If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                        parDsMensagem = parDsMensagem & "Não foi possível efetuar a abertura do banco de dados da LOA " _
                                                      & locAno + 2000 & " que consta na integração de exercícios. " _
                                                      & "Este registro " & parCatEconomica & " não poderá ser excluído/desativado. "
                    Else
                        parDsMensagem = "Não foi possível efetuar a abertura do banco de dados da LOA " _
                                        & locAno + 2000 & " que consta na integração de exercícios. " _
                                        & "Este registro " & parCatEconomica & " não poderá ser excluído/desativado. "
                        Exit Function
                    End If
                End If
            Next locAno
        End If

        'Vigência cadastrada para exercício futuro.
        varSQL = " Select count(*) Qtde From PPANaturezaReceitaOcorrencia PPO "
        ' Counts active occurrences of this nature dated after the vigência date within the same
        ' vigência. Any such occurrence means a future exercise already relies on the nature, so
        ' removal is refused until that later occurrence is removed.
        varSQL = varSQL & " INNER JOIN PPANaturezaReceita Natureza ON (Natureza.idNaturezaReceita = PPO.idNaturezaReceita)"
        varSQL = varSQL & " Where PPO.idNaturezaReceita = " & locIDNatureza & " AND PPO.dtAlteracao > " & funSQLAjustaData(parDtVigencia)
        varSQL = varSQL & "   AND Natureza.idNaturezaReceitaVigencia = " & locVigencia
        varSQL = varSQL & "   AND PPO.idSituacao = 0"

        ' A failed count query also ends the function with False.
        If supCreateRecordset(varSQL, enuCursorLocation.UseServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPlano) = True Then
            If rsPlano("Qtde").Value > 0 Then
                parDsMensagem = "Não é possível excluir esta Natureza. Existe vigência em exercício futuro cadastrado." & vbCrLf & _
                                "É necessário excluir primeiro a vigência do próximo exercício."
                Exit Function
            End If
        Else
            Exit Function
        End If

        rsPlano.Close()

        ' Inclui uma mensagem mais genérica para os casos de Interface gráfica
        If parEhExclusao Then
            ' With parEhExclusao the headings speak of deletion only; otherwise they cover both
            ' deactivation and deletion. varNoMinimo heads the PPA list and varNoInferior the LDO
            ' list built by funValidaNaturezaReceita.
            varNoMinimo = "Não é possível excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nos seguintes PPA´s:"
            varNoInferior = "Não é possível excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nas seguintes LDO´s:"
        Else
            varNoMinimo = "Não é possível desativar ou excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nos seguintes PPA´s:"
            varNoInferior = "Não é possível desativar ou excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nas seguintes LDO´s:"
        End If

        ContainerCampos = New clsContainer()
        ContainerCampos.AddField("cdCampo", enuContainerDataType.dtInt16)

        ' Collects the PPA keys whose final year is not before the vigência year. Each key is then
        ' checked for estimates that use the nature.
        varSQL = "SELECT A.CDCHAVEPRIMARIA CdCampo " _
               & " FROM PPA A " _
               & " WHERE A.DTFINALPPA >= " & Year(parDtVigencia)


        If supCreateRecordset(varSQL, enuCursorLocation.UseServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPlano) = True Then

            ContainerCampos.LoadFromRecordset(rsPlano, False)

            rsPlano.Close()

            Dim locNatErrPPA As Boolean = False
            Dim locNatErrLDO As Boolean = False

            If Not parAtualizaInformacoes Then
                ' varPPA receives the list of PPAs and versions that use the nature, and
                ' parDsMensagem receives the text built by funRelatorioCritica. A failure only
                ' sets a flag, so the LDO and LOA checks still run and the messages are combined
                ' at the end.
                If Not funValidaNaturezaReceita(ContainerCampos, locIDNatureza, parDtVigencia, enuValidaCategoria.enuPPAEstimativa, parImportaDadosCadastrais_Orcamento, parModuloChamada, parDsMensagem, varPPA, varNoMinimo, parCdUG, locAno, varSQL, parEhExclusao) Then
                    locNatErrPPA = True
                End If
            End If
            ' The PPA message is moved aside and parDsMensagem cleared, so that the LDO check
            ' starts with an empty message and both texts can be joined later.
            If locNatErrPPA Then
                locMensagemPPA = parDsMensagem
                parDsMensagem = ""
            End If
            'LDO
            ContainerCampos.DeleteAll()
            ' The same container is reused for the LDO reference years not before the vigência
            ' year. DeleteAll above removed the PPA keys first.
            varSQL = "SELECT A.DtAnoReferencia cdCampo " & _
                     " FROM LDO A " & _
                     " WHERE A.DtAnoReferencia  >= " & Year(parDtVigencia)

            If supCreateRecordset(varSQL, enuCursorLocation.UseServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPlano) = True Then

                ContainerCampos.LoadFromRecordset(rsPlano, False)

                rsPlano.Close()

                ' LDO estimates are only checked for vigências from 2010 on.
                If Year(parDtVigencia) >= 2010 Then
                    ' When PPAs were already reported, the LDO heading becomes a continuation ("E
                    ' nas seguintes LDO´s:"). varPPA is cleared so that the PPA list is not
                    ' repeated inside the LDO text.
                    If locMensagemPPA <> "" Then
                        varNoInferior = "E nas seguintes LDO´s:"
                        varPPA = ""
                    End If
                    If Not funValidaNaturezaReceita(ContainerCampos, locIDNatureza, parDtVigencia, enuValidaCategoria.enuLDOEstimativa, parImportaDadosCadastrais_Orcamento, parModuloChamada, parDsMensagem, varPPA, varNoInferior, parCdUG, locAno, varSQL, parEhExclusao) Then
                        locNatErrLDO = True
                    End If
                    If locNatErrLDO Then
                        locMensagemLDO = parDsMensagem
                        parDsMensagem = ""
                    End If
                End If

                'Obtém a data da próxima vigência ativa da natureza, que delimita o período consultado.
                Dim DsParam As New clsContainer
                Dim LocDataFinal As Date = #12/30/1899#
                ' Finds the date of the next active occurrence of the nature after the vigência
                ' date. Movement and contabilization checks below only consider dates before it,
                ' since from then on the next occurrence applies.
                varSQL = "SELECT MIN(dtAlteracao) as DataFinal FROM PPANaturezaReceita P"
                varSQL = varSQL & "  INNER JOIN PPANaturezaReceitaOcorrencia PCAT ON"
                varSQL = varSQL & "       PCAT.idNaturezaReceita = P.idNaturezaReceita"
                varSQL = varSQL & "   WHERE PCAT.idSituacao = 0"
                varSQL = varSQL & "   AND PCAT.dtAlteracao > " & funSQLAjustaData(parDtVigencia)
                varSQL = varSQL & "   AND P.idNaturezaReceita = " & locIDNatureza

                CarregaSQL_PA(varSQL, DsParam, False)

                If Not DsParam.EOF Then
                    ' Only a date after year 2000 is kept as a limit; anything else falls back to
                    ' #12/30/1899#, which later tests read as "no upper limit".
                    LocDataFinal = If(Year(DsParam.FieldByName("DataFinal").AsDate) > 2000, DsParam.FieldByName("DataFinal").AsDate, #12/30/1899#)
                End If
                DsParam = Nothing

                ' The LOA databases are opened before the per-year loop and closed after it, so
                ' every query inside the loop runs against glbDataBaseLOA(locAno) for the year
                ' being checked.
                funAbreBancoDadosSQL_LOA(0, 0)
                Dim locDB As String = ""

                For locAno = 0 To 99

                    'Valida as LOAS somente se não está em processo de exclusão
                    'O parametro de exclusão foi feito porque ao excluir uma NR do exercicio as vigencias de exercicio futuro devem ser 
                    'deletadas, estas vigencias estavam gerando mensagens pois existem registros na DB LOA futura. 
                    'Bug report 04/08/2021 #45762

                    If glbErroBancoLOA(locAno) = 0 And (Val(Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0)) >= Year(parDtVigencia) Or parEhExclusao) Then
                        ' Each year starts with fresh filters. varNatureza is rebuilt for every
                        ' table because its layout depends on the year.
                        varPPA = ""
                        varNatureza = ""

                        ' From 2013 on, LOA tables are searched by idNaturezaReceita. Earlier
                        ' years are matched on the per-level columns cdCategoriaNivel1..8 taken
                        ' from the code.
                        If 2000 + locAno >= 2013 Then
                            varNatureza = "idNaturezaReceita = " & locIDNatureza
                        Else
                            ' Builds the level filter from level 8 down to 1. Once a non-zero
                            ' level is found, every higher level is added too, even when it is
                            ' zero. For example, levels 1=1, 2=1, 3=2 and the rest 0 give
                            ' "cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 1 AND
                            ' cdCategoriaNivel3 = 2".
                            For locChavePrimaria = 8 To 1 Step -1
                                'inclui o locChavePrimaria = 1 para considerar também o AC - IAEMG-1347
                                If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Or varNatureza <> "" Then
                                    If varNatureza = "" Then
                                        varNatureza = "cdCategoriaNivel" & locChavePrimaria & " = " & funRetornaNivel(parCatEconomica, locChavePrimaria)
                                    Else
                                        varNatureza = "cdCategoriaNivel" & locChavePrimaria & " = " & funRetornaNivel(parCatEconomica, locChavePrimaria) & " AND " & varNatureza
                                    End If
                                End If
                            Next locChavePrimaria
                        End If

                        ''Verificando Alteração na Legislação.
                        If Val(Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0)) > Year(parDtVigencia) And Not parEhExclusao Then
                            ' Only for years after the vigência year, and never when deleting: if
                            ' QueryCatEconomica already has an active row for the nature dated in
                            ' that year, the function returns True at once with an empty message,
                            ' and the remaining checks are skipped. The year is built from the
                            ' century of glbDtMovimento and locAno, so 20 and 7 give 2007.
                            glbSQL = "SELECT * from QueryCatEconomica"
                            glbSQL = glbSQL & " WHERE " & varNatureza
                            If 2000 + locAno >= 2013 Then
                                glbSQL = glbSQL & " AND YEAR(dtAlteracao) = " & Val(Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0))
                            Else
                                glbSQL = glbSQL & " AND YEAR(dtVigencia) = " & Val(Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0))
                            End If
                            glbSQL = glbSQL & " AND idSituacao = 0"

                            If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                                Exit Function
                            End If
                            If Not rsConsulta.EOF Then
                                rsConsulta.Close()
                                fugVerificarExclusaoNaturezaReceita = True
                                parDsMensagem = ""
                                Exit Function
                            End If
                        End If

                        'Receita
                        varConta = funRetornaNivel(parCatEconomica, 1)

                        ' Checks for any revenue (Receita) linked to the nature in this year's
                        ' LOA. Pre-2013 years use a level filter that starts with " 1=1 ", so
                        ' every level condition can be added with " AND ".
                        glbSQL = "SELECT TOP 1 cdReceita FROM Receita WHERE "

                        varNatureza = ""
                        If 2000 + locAno >= 2013 Then
                            varNatureza = "idNaturezaReceita = " & locIDNatureza
                        Else
                            varNatureza = " 1=1 "
                            For locChavePrimaria = 8 To 1 Step -1
                                If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Then
                                    varNatureza = varNatureza & " AND cdCategoriaNivel" & locChavePrimaria & " = " & funRetornaNivel(parCatEconomica, locChavePrimaria)
                                End If
                            Next locChavePrimaria
                        End If

                        ' The extra condition compares two constants, the LOA year and the
                        ' vigência year. It lets the whole query return nothing for years before
                        ' the vigência.
                        varNatureza = varNatureza & " AND " & Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0) & " >= " & Year(parDtVigencia)

                        glbSQL = glbSQL & varNatureza
                        If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                            Exit Function
                        End If
                        ' When deleting, the existence of a revenue is enough to refuse. When only
                        ' deactivating, the revenue blocks only if it has movements, which the
                        ' branch below checks in the movement database.
                        If rsConsulta.RecordCount > 0 Then
                            If parEhExclusao Then
                                If Not parImportaDadosCadastrais_Orcamento Then
                                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                        If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                                        parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica & _
                                                        " no cadastro de Receitas, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                        "Portanto este registro não poderá ser excluído."
                                        GoTo Fim_LDO
                                    Else
                                        parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & _
                                                        " no cadastro de Receitas, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                        "Portanto este registro não poderá ser excluído."
                                        rsConsulta.Close()
                                        Exit Function
                                    End If
                                Else
                                    ' When importing, the use is written to the critic report
                                    ' under the given module name, and "Inseriu OK" is left in
                                    ' parDsMensagem instead of an error.
                                    Dim locModulo As String = "SaldoIdentificadorReceita"
                                    If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                        Exit Function
                                    Else
                                        parDsMensagem = "Inseriu OK"
                                    End If
                                End If
                            Else
                                ' Resets the mouse pointer before the movement query.
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                ' The year's movement database name is built from glbPrefixoSql
                                ' without its last three characters, followed by locAno, "_CPE"
                                ' and the four-digit year. locAno is written without padding in
                                ' the first part, so 7 gives "7_CPE2007".
                                locDB = Mid(glbPrefixoSql, 1, Len6(glbPrefixoSql) - 3) & locAno & "_CPE" & Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0)

                                glbSQL = "SELECT MAX(dtMovimento) AS dtMovimento "
                                glbSQL = glbSQL & " FROM " & locDB & ".dbo.Movimento"
                                ' Looks for the latest movement of the first revenue found, dated
                                ' on or after the vigência date. When a next occurrence date
                                ' exists, the search is also cut off before it.
                                glbSQL &= " WHERE cdReceita = " & rsConsulta("cdReceita").Value & " and dtMovimento >= " & funSQLAjustaData(parDtVigencia)

                                ' Se encontrado o exercício na tabela de Integração, a consulta delimita o período até o INÍCIO do próximo período integrado.
                                ' Caso contrário, delimita até 31.12 do exercício em questão.
                                If LocDataFinal > #12/30/1899# Then
                                    ' A vigência prevalece sobre a data de integração.
                                    glbSQL = glbSQL & " AND dtMovimento < " & funSQLAjustaData(LocDataFinal)
                                End If

                                If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsMovimento) Then
                                    Exit Function
                                End If
                                ' MAX returns one row even when there is no movement, with a null
                                ' date. Only a non-null date counts as a use.
                                If IsNull(rsMovimento("dtMovimento").Value) = False Then
                                    If Not parImportaDadosCadastrais_Orcamento Then
                                        If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                            If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                                            parDsMensagem = parDsMensagem & "Existe Movimento em " & Format6(rsMovimento("dtMovimento").Value, "DD/MM/YYYY", 0, 0) _
                                                            & " para esta Natureza da Receita " & parCatEconomica & _
                                                            " no exercício " & 2000 + locAno & ", não poderá ser desativada."
                                        Else
                                            parDsMensagem = "Existe Movimento em " & Format6(rsMovimento("dtMovimento").Value, "DD/MM/YYYY", 0, 0) _
                                                            & " para esta Natureza da Receita " & parCatEconomica & _
                                                            " no exercício " & 2000 + locAno & ", não poderá ser desativada."
                                            rsMovimento.Close()
                                            rsConsulta.Close()
                                            Exit Function
                                        End If
                                    Else
                                        Dim locModulo As String = "Receita"
                                        If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                            Exit Function
                                        Else
                                            parDsMensagem = "Inseriu OK"
                                        End If
                                    End If
                                End If
                                rsMovimento.Close()
                            End If
                        End If

                        'SaldoIdentificadorReceita
Fim_LDO:
                        ' The Receita recordset is closed here on every path, including the GoTo
                        ' from salvar mode.
                        rsConsulta.Close()

                        ' Same pattern for SaldoIdentificadorReceita. Before 2013 this table only
                        ' has cdCategoriaEconomica, so each level is compared by calling the PPA
                        ' database functions that mask the stored code and extract one level from
                        ' it.
                        glbSQL = "SELECT TOP 1 cdContaContabil FROM SaldoIdentificadorReceita WHERE "

                        varNatureza = ""
                        If 2000 + locAno >= 2013 Then
                            varNatureza = "idNaturezaReceita = " & locIDNatureza
                        Else
                            varNatureza = " 1=1 "
                            For locChavePrimaria = 8 To 1 Step -1
                                If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Then
                                    ' glbPrefixoPPA & "PPA" names the PPA database.
                                    ' FC_EditaMascara applies the exercise mask loaded at the
                                    ' start, and funRetornaNivel extracts level locChavePrimaria,
                                    ' so only the non-zero levels of the nature are compared.
                                    varNatureza = varNatureza & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.FC_EditaMascara(cdCategoriaEconomica, " & funSQLAjustaString(varMascaraNatureza) & "), " & locChavePrimaria & ") = " & funRetornaNivel(parCatEconomica, locChavePrimaria)
                                End If
                            Next locChavePrimaria
                        End If
                        glbSQL = glbSQL & varNatureza
                        If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                            Exit Function
                        End If
                        If rsConsulta.RecordCount > 0 Then
                            If Not parImportaDadosCadastrais_Orcamento Then
                                If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                    If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                                    parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica _
                                                     & " na tabela SaldoIdentificadorReceita, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                    "Portanto este registro não poderá ser excluído/desativado."
                                    GoTo Fim_SIR
                                Else
                                    parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica _
                                                     & " na tabela SaldoIdentificadorReceita, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                    "Portanto este registro não poderá ser excluído/desativado."
                                    rsConsulta.Close()
                                    Exit Function
                                End If
                            Else
                                Dim locModulo As String = "SaldoIdentificadorReceita"
                                If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                    Exit Function
                                Else
                                    parDsMensagem = "Inseriu OK"
                                End If
                            End If
                        End If

                        'MovimentoIdentificadorReceita
Fim_SIR:
                        rsConsulta.Close()

                        ' Same check for MovimentoIdentificadorReceita, using the same level
                        ' expressions for years before 2013.
                        glbSQL = "SELECT TOP 1 nrSequenciaIdentificador FROM MovimentoIdentificadorReceita WHERE "

                        varNatureza = ""
                        If 2000 + locAno >= 2013 Then
                            varNatureza = "idNaturezaReceita = " & locIDNatureza
                        Else
                            varNatureza = " 1=1 "
                            For locChavePrimaria = 8 To 1 Step -1
                                If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Then
                                    varNatureza = varNatureza & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.FC_EditaMascara(cdCategoriaEconomica, " & funSQLAjustaString(varMascaraNatureza) & "), " & locChavePrimaria & ") = " & funRetornaNivel(parCatEconomica, locChavePrimaria)
                                End If
                            Next locChavePrimaria
                        End If

                        glbSQL = glbSQL & varNatureza
                        If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                            Exit Function
                        End If
                        If rsConsulta.RecordCount > 0 Then
                            If Not parImportaDadosCadastrais_Orcamento Then
                                If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                    If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf

                                    parDsMensagem = parDsMensagem & "Existem registros para esta Natureza na tabela MovimentoIdentificadorReceita , no Exercício " & 2000 + locAno & _
                                                    ". " & vbCrLf & "Portanto este registro não poderá ser excluído/desativado."
                                    GoTo Fim_MIR
                                Else
                                    parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica _
                                                     & " na tabela MovimentoIdentificadorReceita , no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                    "Portanto este registro não poderá ser excluído/desativado."
                                    rsConsulta.Close()
                                    Exit Function
                                End If
                            Else
                                Dim locModulo As String = "MovimentoIdentificadorReceita"
                                If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                    Exit Function
                                Else
                                    parDsMensagem = "Inseriu OK"
                                End If
                            End If
                        End If

                        'RELEVOLUCAORECEITADESPESA
Fim_MIR:
                        rsConsulta.Close()
                        Dim locOK As Boolean

                        locOK = True
                        locChavePrimaria = 8
                        Do While locOK And locChavePrimaria > 4
                            If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Then
                                locOK = False
                            End If
                            locChavePrimaria = locChavePrimaria - 1
                        Loop


                        ' locOK stays True only if levels 3 to 8 of the code are all zero. The
                        ' evolution table is only consulted for codes that do not go below the
                        ' second level.
                        locOK = True
                        locChavePrimaria = 8
                        Do While locOK And locChavePrimaria > 2
                            If funRetornaNivel(parCatEconomica, locChavePrimaria) <> 0 Then
                                locOK = False
                            End If
                            locChavePrimaria = locChavePrimaria - 1
                        Loop

                        If locOK Then

                            ' RELEVOLUCAORECEITADESPESA is matched on the first two levels and
                            ' only rows with a non-zero idNaturezaReceita are considered.
                            glbSQL = "SELECT TOP 1 vlEvolucao FROM RELEVOLUCAORECEITADESPESA "
                            glbSQL = glbSQL & "WHERE cdCategoriaNivel1 = " & funRetornaNivel(parCatEconomica, 1)
                            glbSQL = glbSQL & " AND  cdCategoriaNivel2 = " & funRetornaNivel(parCatEconomica, 2)
                            glbSQL = glbSQL & " AND idNaturezaReceita <> 0"

                            If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                                Exit Function
                            End If
                            If rsConsulta.RecordCount > 0 Then
                                If Not parImportaDadosCadastrais_Orcamento Then
                                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                        If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                                        parDsMensagem = parDsMensagem & "Existem registros para esta Natureza na Tabela de Evolução da Receita/Despesa do PL, no Exercício " & 2000 + locAno & _
                                                        ". " & vbCrLf & "Portanto este registro não poderá ser excluído/desativado."
                                        GoTo Fim_Relevolucao
                                    Else
                                        parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica _
                                                         & " na Tabela de Evolução da Receita/Despesa do PL, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                        "Portanto este registro não poderá ser excluído/desativado."
                                        rsConsulta.Close()
                                        Exit Function
                                    End If
                                Else
                                    Dim locModulo As String = "RELEVOLUCAORECEITADESPESA"
                                    If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                        Exit Function
                                    Else
                                        parDsMensagem = "Inseriu OK"
                                    End If
                                End If
                            End If
Fim_Relevolucao:
                            rsConsulta.Close()
                        End If

                        'Início Movimentação de Conta Corrente.
                        If 2000 + locAno >= 2013 Then
                            ' From 2013 on, current-account movements (MovimentoCC_TCE) are
                            ' checked against both the current and the original nature id. The
                            ' constant year comparison excludes years before the vigência.
                            glbSQL = "SELECT TOP 1 cdContaCorrenteTCE FROM MovimentoCC_TCE WHERE "
                            varNatureza = "(idNaturezaReceita = " & locIDNatureza & " or idNaturezaReceitaOriginal = " & locIDNatureza & ")"
                            varNatureza = varNatureza & " AND " & Left(Year(glbDtMovimento), 2) & Format6(locAno, "00", 0, 0) & " >= " & Year(parDtVigencia)

                            glbSQL = glbSQL & varNatureza
                            If Not supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBaseLOA(locAno), glbDataBaseLOAODBC(locAno), TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
                                Exit Function
                            End If
                            If rsConsulta.RecordCount > 0 Then
                                If Not parImportaDadosCadastrais_Orcamento Then
                                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                        If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf
                                        parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica _
                                                         & " na tabela MovimentoCC_TCE, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                        "Portanto este registro não poderá ser excluído/desativado."
                                        GoTo Fim_MC
                                    Else
                                        parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica _
                                                         & " referentes a Movimentação de Conta Corrente, no Exercício " & 2000 + locAno & ". " & vbCrLf & _
                                                        "Portanto este registro não poderá ser excluído/desativado."
                                        rsConsulta.Close()
                                        Exit Function
                                    End If
                                Else
                                    Dim locModulo As String = "MovimentoCC_TCE"
                                    If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(locModulo, varNatureza, parCdUG, 0, locIDNatureza, locAno) Then
                                        Exit Function
                                    Else
                                        parDsMensagem = "Inseriu OK"
                                    End If
                                End If
                            End If
Fim_MC:
                            rsConsulta.Close()
                        End If
                    End If
                Next locAno

                ' Closes the LOA databases opened before the loop. The contabilization check below
                ' runs on the plan database.
                funFechaBancoDadosSQL_LOA()

                ' Lists up to five active contabilization-by-reference records whose items point
                ' at this nature id, stored as text in dsValor, with a vigência from the nature's
                ' date up to, but not including, the next occurrence date when one exists.
                glbSQL = "SELECT DISTINCT TOP 5 PPAContabilizacaoReferencia.idContabilizacaoReferencia, PPAContabilizacaoReferencia.dtVigencia"
                glbSQL = glbSQL & "  FROM PPAContabilizacaoReferencia, PPAContabilizacaoReferenciaItens"
                glbSQL = glbSQL & " Where PPAContabilizacaoReferencia.idContabilizacaoReferencia = PPAContabilizacaoReferenciaItens.idContabilizacaoReferencia"
                glbSQL = glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia = PPAContabilizacaoReferenciaItens.dtVigencia"
                glbSQL = glbSQL & "   AND PPAContabilizacaoReferenciaItens.idElementoComum = " & enuElementoComum.NaturezaReceita
                glbSQL = glbSQL & "   AND PPAContabilizacaoReferenciaItens.dsValor = " & funSQLAjustaString(locIDNatureza)
                glbSQL = glbSQL & "   AND PPAContabilizacaoReferencia.idSituacao = 0"
                glbSQL = glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia >= " & funSQLAjustaData(parDtVigencia)

                If LocDataFinal > #12/30/1899# Then
                    glbSQL = glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia < " & funSQLAjustaData(LocDataFinal)
                End If

                If supCreateRecordset(glbSQL, enuCursorLocation.UseServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsConsulta) = True Then
                    If Not rsConsulta.EOF Then
                        ' Every record found is listed with its code and date in dd/mm/yyyy. In
                        ' salvar mode this is appended to the earlier findings; otherwise it
                        ' replaces them and the function returns.
                        If Not parImportaDadosCadastrais_Orcamento Then
                            If parModuloChamada = SULibrary.enuExcSalvInt.salvar Then
                                If Trim(parDsMensagem) <> "" Then parDsMensagem = parDsMensagem & vbCrLf

                                parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica _
                                               & " nos seguintes Cadastros de Contabilização por Referência: "
                                Do While Not rsConsulta.EOF
                                    parDsMensagem &= vbCrLf & "  Código: " & rsConsulta("idContabilizacaoReferencia").Value & _
                                                    " - Vigência: " & Format6(rsConsulta("dtVigencia").Value, "dd/mm/yyyy", 0, 0)
                                    rsConsulta.MoveNext()
                                Loop

                                parDsMensagem = parDsMensagem & vbCrLf & "Este registro não poderá ser excluído/desativado."
                                GoTo Fim_Contabil
                            Else
                                parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & " nos seguintes Cadastros de Contabilização por Referência: "
                                Do While Not rsConsulta.EOF
                                    parDsMensagem &= vbCrLf & "  Código: " & rsConsulta("idContabilizacaoReferencia").Value & _
                                                    " - Vigência: " & Format6(rsConsulta("dtVigencia").Value, "dd/mm/yyyy", 0, 0)
                                    rsConsulta.MoveNext()
                                Loop

                                parDsMensagem = parDsMensagem & vbCrLf & "Este registro não poderá ser excluído/desativado."
                                rsConsulta.Close()
                                Exit Function
                            End If
                        Else
                            parDsMensagem = "Inseriu OK"
                        End If
                    End If

Fim_Contabil:
                    ' This final decision is only reached when the PPA, LDO and contabilization
                    ' queries all ran. In salvar mode, any collected message means refusal.
                    ' Otherwise the PPA and LDO texts kept aside earlier become the message.
                    If parModuloChamada = SULibrary.enuExcSalvInt.salvar And Trim(parDsMensagem) <> "" Then
                        Exit Function
                    ElseIf locNatErrPPA Or locNatErrLDO Then
                        parDsMensagem = locMensagemPPA & locMensagemLDO
                        Exit Function
                    End If

                    ' True means no check found a use that blocks removal.
                    fugVerificarExclusaoNaturezaReceita = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a readable list of the PPAs (or LDO years) of one key whose active estimates use the
    ''' nature, with one "Alteração Legal" line per version. parLocSQL receives the SQL that was
    ''' run, for the critic report. When not deleting, views are created for the key first and
    ''' dropped at the end; parTabela plus the view suffix names what is queried.
    ''' </summary>
    Private Function funValidaNaturezaReceitaPPALDO(ByVal parTipo As Short, ByVal parIDNaturezaReceita As Integer, ByVal parChavePrimaria As Short, ByVal parDtVigencia As Date, ByVal parTabela As String, ByVal parCondicao As String, ByRef parLocSQL As String, Optional ByVal parEhExclusao As Boolean = False) As String

        Dim locSQL As String = ""
        Dim locDBViews As String = ""
        Dim locSQlFast As String = ""
        Dim locCampoChave As String = ""
        Dim locPPAAnter As String = ""
        Dim rsConsulta As DAORecordset
        funValidaNaturezaReceitaPPALDO = ""

        'Para geração de Views é necessário passar a data da última criação de Views.
        If parTipo = TP_PPA Then
            ' With parEhExclusao no views are created, so locDBViews stays "" and the base table
            ' name passed in parTabela is used as is.
            If Not parEhExclusao Then
                locDBViews = funCriaViewsPPA(parChavePrimaria, 0, enuPosicaoDados.enuPosicaoAtualizada, CDate6(parDtVigencia), 0, False)
            End If
            locCampoChave = "P.CdChavePrimaria"
        Else
            If Not parEhExclusao Then
                locDBViews = funCriaViewsLDO(parChavePrimaria, 0, enuPosicaoDados.enuPosicaoAtualizada, CDate6(parDtVigencia), 0, False)
            End If
            locCampoChave = "P.DTAnoExercicio"
        End If

        ' The error handler is set only after the views exist. The handler code also runs on the
        ' normal path, because execution falls through to it, so the views are dropped both after
        ' success and after a runtime error.
        On Error GoTo ErrorHandler

        locSQlFast = ""
        locSQL = "SELECT "
        locSQL = locSQL & locCampoChave & " cdCampo"
        If parTipo = TP_PPA Then
            locSQL = locSQL & "    , v.dtInicioPPA"
            locSQL = locSQL & "    , v.dtFinalPPA"
            locSQL = locSQL & "    , v.dsPPA"
        End If
        locSQL = locSQL & "    , P.nrVersao"
        locSQL = locSQL & "  FROM " & parTabela & locDBViews & " P"

        locSQL = locSQL & "  INNER JOIN PPANaturezaReceitaOcorrencia PCAT ON"
        locSQL = locSQL & "       PCAT.idNaturezaReceita = P.idNaturezaReceita"
        locSQL = locSQL & "   AND PCAT.idSituacao = 0"
        ' Only natures with an active occurrence dated in or before the vigência year are listed.
        locSQL = locSQL & "   AND YEAR(PCAT.dtAlteracao) <= " & Year(parDtVigencia)

        If parTipo = TP_PPA Then
            locSQL = locSQL & "  INNER JOIN PPA V ON P.cdChavePrimaria = V.cdChavePrimaria"
            locSQL = locSQL & "  WHERE V.cdChavePrimaria = " & parChavePrimaria
        Else
            locSQL = locSQL & "  WHERE P.dtAnoExercicio = " & parChavePrimaria
        End If
        locSQL = locSQL & "    AND P.idNaturezaReceita = " & parIDNaturezaReceita
        ' Rows whose idOperacao is 'E' are left out, together with whatever parCondicao adds, such
        ' as a positive direct plus indirect revenue.
        locSQL = locSQL & "    AND P.idOperacao <> 'E'"
        locSQL = locSQL & "    AND " & parCondicao
        locSQL = locSQL & "  GROUP BY "
        locSQL = locSQL & locCampoChave
        locSQL = locSQL & "    , P.nrVersao"
        If parTipo = TP_PPA Then
            locSQL = locSQL & "    ,v.dtInicioPPA"
            locSQL = locSQL & "    , v.dtFinalPPA"
            locSQL = locSQL & "    , v.dsPPA"
        End If

        If Not supCreateRecordset(locSQL, enuCursorLocation.UseServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsConsulta) Then
            Exit Function
        End If

        parLocSQL = locSQL

        locPPAAnter = ""
        ' A heading line is only written when the PPA description (or LDO year) changes from the
        ' previous row, because the GROUP BY can return one row per version. For example, PPA 3
        ' "Plano" with versions 1 and 2 gives "3 - Plano", " - Alteração Legal: 1", " - Alteração
        ' Legal: 2".
        If Not rsConsulta.EOF Then
            Do While Not rsConsulta.EOF
                If parTipo = TP_PPA Then
                    If locPPAAnter <> rsConsulta("dsPPA").Value Then
                        locSQlFast &= CStr(rsConsulta("cdCampo").Value) & " - " + rsConsulta("dsPPA").Value & vbCrLf & " - Alteração Legal: " & rsConsulta("nrVersao").Value & vbCrLf
                    Else
                        'não exibir o nome da ação novamente.
                        locSQlFast &= " - Alteração Legal: " & rsConsulta("nrVersao").Value & vbCrLf
                    End If
                Else
                    If locPPAAnter <> CStr(rsConsulta("cdCampo").Value) Then
                        locSQlFast &= CStr(rsConsulta("cdCampo").Value) & vbCrLf & " - Alteração Legal: " & rsConsulta("nrVersao").Value + vbCrLf
                    Else
                        'não exibir o cdCampo (ano) novamente.
                        locSQlFast &= " - Alteração Legal: " & rsConsulta("nrVersao").Value + vbCrLf
                    End If
                End If
                ' Remembers the key of this row so that the next row can tell whether it continues
                ' the same PPA or year.
                If parTipo = TP_PPA Then
                    locPPAAnter = rsConsulta("dsPPA").Value
                Else
                    locPPAAnter = rsConsulta("cdCampo").Value
                End If
                rsConsulta.MoveNext()
            Loop
        End If

        funValidaNaturezaReceitaPPALDO = locSQlFast

' Reached on both success and error. The views named by locDBViews are removed with the routine
' matching parTipo.
ErrorHandler:

        If parTipo = TP_PPA Then
            subExcluiViewsPPA(locDBViews)
        Else
            subExcluiViewsLDO(locDBViews)
        End If
    End Function

    ''' <summary>
    ''' Runs funValidaNaturezaReceitaPPALDO for every key in parCdChaveppa and appends the results
    ''' to parMensagem. The nature counts as valid when no key produced text, or when
    ''' funRelatorioCritica accepts the findings, for example by writing them to the critic report
    ''' when importing.
    ''' </summary>
    Private Function funValidaNaturezaReceita(ByVal parCdChaveppa As clsContainer _
                                            , ByVal parIDNaturezaReceita As Integer _
                                            , ByVal parDtVigencia As Date _
                                            , ByVal parValidacao As enuValidaCategoria _
                                            , ByVal parImportaDadosCadastrais_Orcamento As Boolean _
                                            , ByVal parModuloChamada As Short _
                                            , ByRef parDsMensagem As String _
                                            , ByRef parMensagem As String _
                                            , ByVal parMsgPPA As String _
                                            , ByVal parCdUG As Short, ByVal parAno As Short _
                                            , ByRef parSQL As String _
                                            , Optional ByVal parEhExclusao As Boolean = False) As Boolean

        Dim strTabela As String = ""
        Dim strFromView As String = ""
        Dim strCondicao As String = ""

        funValidaNaturezaReceita = False

        Dim Tipo As Short

        ' When deleting, the base estimate table is read directly. Otherwise the Query... view
        ' name is used, and the view created for the key is appended to it. strTabela always keeps
        ' the base table name for the critic report.
        Select Case parValidacao
            Case enuValidaCategoria.enuPPAEstimativa
                strTabela = "PPAEstimativaReceita"
                If parEhExclusao Then
                    strFromView = strTabela
                Else
                    strFromView = "QueryPPAEstimativaReceita"
                End If

                ' PPA keys cover several years, so the PPA check also requires dtAnoExercicio not
                ' before the vigência year. LDO keys are single years that the caller already
                ' limits, so only the amount test is applied. In both cases COALESCE treats
                ' missing direct or indirect amounts as 0.
                strCondicao = "dtAnoExercicio >= " & Year(parDtVigencia) _
                        & " AND ( (Coalesce(VlReceitaDireta,0) + Coalesce(VlReceitaIndireta,0)) > 0 )"
                Tipo = TP_PPA
            Case enuValidaCategoria.enuLDOEstimativa
                strTabela = "LDOEstimativaReceita"
                If parEhExclusao Then
                    strFromView = strTabela
                Else
                    strFromView = "QueryLDOEstimativaReceita"
                End If

                strCondicao = "(Coalesce(VlReceitaDireta,0) + Coalesce(VlReceitaIndireta,0)) > 0"
                Tipo = TP_LDO
        End Select

        ' The container is rewound first because the caller has just loaded it and may have left
        ' the cursor elsewhere.
        parCdChaveppa.MoveFirst()

        Do While Not parCdChaveppa.EOF
            ' parMensagem is ByRef and already holds text from earlier calls, so new findings are
            ' appended. The caller clears it when a fresh list is needed.
            parMensagem = _
                            parMensagem _
                                & funValidaNaturezaReceitaPPALDO(Tipo, parIDNaturezaReceita, parCdChaveppa.FieldByName("CdCampo").AsInteger, parDtVigencia, strFromView, strCondicao, parSQL, parEhExclusao)
            parCdChaveppa.MoveNext()
        Loop

        If parMensagem = "" OrElse funRelatorioCritica(parImportaDadosCadastrais_Orcamento, parModuloChamada, parDsMensagem, parMensagem, parMsgPPA, strTabela, parCdUG, "", parAno, parSQL, 0, parIDNaturezaReceita) Then
            funValidaNaturezaReceita = True
        End If

    End Function

    ''' <summary>
    ''' Returns the idTipo of a nature's occurrence at a date string, which defaults to 31/12 of
    ''' glbExercicio. The result is 0 when no occurrence was loaded, and Nothing after a reported
    ''' exception.
    ''' </summary>
    Public Function fugRetornaidTipoNaturezaReceita(ByVal parIDNaturezaReceita As Integer, Optional ByVal parDtReferencia As String = "") As Short

        Dim naturezaReceita As clsNaturezaReceita
        Dim dadosOrigem As New clsObjBancoDados

        Try

            If parDtReferencia = "" Then
                parDtReferencia = "31/12/" & glbExercicio
            End If

            Dim locTipo As Short = 0

            fugRetornaidTipoNaturezaReceita = 0
            naturezaReceita = New clsNaturezaReceita()
            dadosOrigem.Inicializar(naturezaReceita, enuBancoFinanceira.Plano)

            ' The vigência is loaded before the id, and the occurrence last, so that each load can
            ' use what the previous one set on the object.
            naturezaReceita.CarregaVigenciaNatureza(parDtReferencia)
            naturezaReceita.CarregaId(parIDNaturezaReceita)

            naturezaReceita.CarregaOcorrenciaData(parDtReferencia, True, False)

            If naturezaReceita.OcorrenciaObjBD.Dados.Count > 0 Then
                locTipo = naturezaReceita.OcorrenciaObjBD.Dados.FieldByName(PPANaturezaReceitaOcorrencia.idTipo).AsInteger
            End If

            dadosOrigem = Nothing
            naturezaReceita = Nothing

            fugRetornaidTipoNaturezaReceita = locTipo

            Exit Function

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Saves a changed occurrence supplied as a container that also carries a "Nivel" field with
    ''' the nature's code. The code is first written directly into PPANaturezaReceita; then the
    ''' occurrence binding is loaded from the container and saved with Grava. The result is False
    ''' when the direct update fails or Grava fails, and parMensagemErro holds Grava's message.
    ''' </summary>
    Private Function funGravaNaturezaReceita(ByVal parContainerDados As clsContainer, ByVal parValidaDados As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim dadosOrigem As New clsObjBancoDados
        Dim natureza As New clsNaturezaRecOcor

        ' The direct UPDATE runs before Grava and is not undone here if Grava later fails.
        If supExecutaSQL("UPDATE PPANaturezaReceita SET cdNaturezaReceita = " & funSQLAjustaString(parContainerDados.FieldByName("Nivel").AsString) & " WHERE idNaturezaReceita = " & parContainerDados.FieldByName("idNaturezaReceita").AsInteger, 0, glbDataBasePAODBC) Then

            dadosOrigem.Inicializar(natureza, enuBancoFinanceira.Plano)
            dadosOrigem.Dados.LoadFromContainer(parContainerDados, "", False)

            ' NivelAssinatura receives the same code, so the occurrence object knows which code it
            ' belongs to when it is saved.
            natureza.NivelAssinatura = parContainerDados.FieldByName("Nivel").AsString

            parMensagemErro = ""

            If dadosOrigem.Grava(parValidaDados, parMensagemErro) Then
                funGravaNaturezaReceita = True
            End If

        End If

        dadosOrigem = Nothing
        natureza = Nothing

    End Function

    ''' <summary>
    ''' Creates a copy of an existing nature under a new code in the same vigência, with its current
    ''' occurrence and its group memberships. If the destination code already exists in that
    ''' vigência, nothing is written and True is returned, so repeated calls are harmless. On
    ''' failure, parMensagemErro explains why and the result is False.
    ''' </summary>
    Public Function fugReplicaNaturezaReceita(ByVal paridNaturezaReceitaOrigem As Integer, _
                                              ByVal parcdNaturezaReceitaDestino As String, _
                                              ByRef parMensagemErro As String) As Boolean
        Dim rsRetorno As DAORecordset
        Dim locSQL As String = ""
        On Error GoTo ErrorHandler
        Dim locContainer As New clsContainer
        Dim locDadosOrigem As New clsObjBancoDados
        Dim locNatureza As New clsNaturezaReceita

        ' The origin is read from DATAVIEW_NATUREZA_RECEITA in the movement database, joined to
        ' the nature and level tables of the PPA database named by glbPrefixoPPA. This brings the
        ' occurrence, the nature row and its level number in one record.
        locSQL = "SELECT NRO.* "
        locSQL = locSQL & " , NR.* "
        locSQL = locSQL & " , NN.nrNivel"
        locSQL = locSQL & "  FROM DATAVIEW_NATUREZA_RECEITA NRO "
        locSQL = locSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR ON NR.idNaturezaReceita = NRO.idNaturezaReceita "
        locSQL = locSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NN ON NN.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel"
        locSQL = locSQL & " WHERE NRO.idNaturezaReceita = " & paridNaturezaReceitaOrigem
        locContainer.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False)

        If locContainer.Count = 0 Then
            parMensagemErro = "Não foi possível localizar a natureza de origem."
            Exit Function
        End If

        ' The existence check uses the origin's vigência because the copy is created in that same
        ' vigência.
        locSQL = "SELECT TOP 1 1 FROM PPANATUREZARECEITA Natureza"
        locSQL = locSQL & " WHERE cdNaturezaReceita = " & funSQLAjustaString(parcdNaturezaReceitaDestino)
        locSQL = locSQL & "   AND idNaturezaReceitaVigencia = " & locContainer.FieldByName("idNaturezaReceitaVigencia").AsInteger
        If Not supConsultaSQL(locSQL, enuCursorLocation.UseServer, glbDataBasePAODBC, rsRetorno) Then
            Exit Function
        End If
        If Not rsRetorno.EOF Then
            fugReplicaNaturezaReceita = True
            Exit Function
        End If

        locDadosOrigem.Inicializar(locNatureza, enuBancoFinanceira.Plano)

        locDadosOrigem.Dados.LoadRecordFromContainer(locContainer)
        ' The copy gets a fresh id from the numbering service and the destination code. Its parent
        ' is resolved from the new code, the origin's level and glbMascaraReceita, so the copy
        ' hangs under the parent matching its own code rather than the origin's parent.
        locDadosOrigem.Dados.FieldByName("idNaturezaReceita").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.NaturezaReceita, 0, -1)
        locDadosOrigem.Dados.FieldByName("cdNaturezaReceita").AsString = parcdNaturezaReceitaDestino
        locDadosOrigem.Dados.FieldByName("idNaturezaReceitaPai").AsInteger = fugRetornaCodigoPaiNaturezaReceita(locContainer.FieldByName("nrNivel").AsInteger, glbMascaraReceita, locContainer.FieldByName("idNaturezaReceitaVigencia").AsInteger, parcdNaturezaReceitaDestino)

        locNatureza.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locContainer)

        locNatureza.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceita").AsInteger = locDadosOrigem.Dados.FieldByName("idNaturezaReceita").AsInteger
        ' The occurrence is tied to the new nature id, and its own id is zeroed so that Grava
        ' creates a new occurrence instead of overwriting the origin's.
        locNatureza.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0

        ' Saved with validation. A validation failure returns False with Grava's message.
        If Not locDadosOrigem.Grava(True, parMensagemErro) Then
            Exit Function
        End If

        ' Group memberships are copied from the new parent to the new nature, using the copied
        ' occurrence's date to pick the group versions. Only when this also succeeds does the
        ' function return True. Otherwise execution continues into the ErrorHandler label and sets
        ' the failure message.
        If fugAtualizaRegistroGrupoNaturezaReceita(locDadosOrigem.Dados.FieldByName("idNaturezaReceitaPai").AsInteger, locDadosOrigem.Dados.FieldByName("idNaturezaReceita").AsInteger, locDadosOrigem.Dados.FieldByName("idNaturezaReceitaVigencia").AsInteger, locNatureza.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate) Then
            fugReplicaNaturezaReceita = True
            Exit Function
        End If

ErrorHandler:
        parMensagemErro = "Não foi possível replicar a natureza. " & Err.Description
    End Function


    'Retorna os códigos dos nivéis inferiores a partir do nível superior.
    Public Function fugRetornaNaturezaReceitaFilha(ByVal parIdNaturezaPai As Integer, Optional parIgnoraNaturezaPai As Boolean = False) As String
        Dim locU As String
        Dim locRes As New clsContainer
        Dim locSql As String

        locSql = "SELECT idNaturezaReceita " & _
                     "  FROM PPAHierarquiaNaturezaReceita " & _
                     " WHERE idNaturezaReceitaPai = " & parIdNaturezaPai
        locU = ""
        ' "-1" is returned when no child exists, so callers that insert the result into an IN
        ' (...) list always get valid SQL that matches nothing.
        fugRetornaNaturezaReceitaFilha = "-1"

        ' The hierarchy table can list a nature as its own descendant. This flag removes that self
        ' row, leaving only the real children.
        If parIgnoraNaturezaPai Then
            locSql = locSql & " AND idNaturezaReceita <> " & parIdNaturezaPai
        End If

        ' Join collects all child ids, for example "21,22,30". When the load fails or returns
        ' nothing, the "-1" preset remains.
        If locRes.LoadFromSQL(locSql, glbDataBasePAODBC, 0, False) Then
            locU = locRes.FieldByName("idNaturezaReceita").Join(",")
            If locU <> "" Then
                fugRetornaNaturezaReceitaFilha = locU
            End If
        End If

        locRes = Nothing

    End Function
    'Verifica se existe natureza filha, para objeto pai parNatureza.
    Public Function fugExisteNaturezaReceitaFilha(ByVal parIdNaturezaPai As Integer) As Boolean
        Dim locRes As New clsContainer
        Dim locSql As String

        ' Relies on fugRetornaNaturezaReceitaFilha never returning an empty list: with no
        ' children, the IN list is (-1) and the query finds nothing. The existence test runs
        ' against DATAVIEW_NATUREZA_RECEITA in the movement database.
        locSql = "SELECT TOP 1 1 " & _
                 "  FROM DATAVIEW_NATUREZA_RECEITA " & _
                 " WHERE idNaturezaReceita IN (" & fugRetornaNaturezaReceitaFilha(parIdNaturezaPai, True) & ")"

        If locRes.LoadFromSQL(locSql, glbDatabaseMvtoODBC, 0, False) Then
            fugExisteNaturezaReceitaFilha = Not locRes.EOF
        End If

        locRes = Nothing

    End Function

    'retorna true caso a legislação da natureza de receita tenha sido cadastrada pelo usuário
    Public Function fugLegislacaoAlteradaPorUsuario(ByVal parIDNaturezaReceita As Integer) As Boolean
        Dim locRes As New clsContainer
        Dim locSql As String

        ' Occurrences are ordered newest first and the field is read from the loaded container's
        ' current row, the first one, so only the latest occurrence decides. A value of 1 means
        ' True. An empty result or a failed load leaves False.
        locSql = " SELECT   idAlteradoPorUsuario " & _
                 " FROM     PPANaturezaReceitaOcorrencia" & _
                 " WHERE    idNaturezaReceita = " & parIDNaturezaReceita & _
                 " ORDER BY DtAlteracao DESC"
        fugLegislacaoAlteradaPorUsuario = False

        If locRes.LoadFromSQL(locSql, glbDataBasePAODBC, 0, False) Then
            fugLegislacaoAlteradaPorUsuario = locRes.FieldByName("idAlteradoPorUsuario").AsInteger = 1
        End If
        locRes = Nothing
    End Function

    ''' <summary>
    ''' Returns the id of the occurrence dated exactly pardtAlteracao, or 0 when there is none or
    ''' the load fails. No "latest on or before" rule applies here.
    ''' </summary>
    Public Function fugRetornaidNaturezaReceitaOcorrencia(ByVal parIDNaturezaReceita As Integer, ByVal pardtAlteracao As Date) As Integer
        Dim locRes As New clsContainer
        Dim locSql As String

        locSql = " SELECT idNaturezaReceitaOcorrencia" & _
                 " FROM   PPANaturezaReceitaOcorrencia" & _
                 " WHERE  idNaturezaReceita = " & parIDNaturezaReceita & _
                 "   AND  dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        If locRes.LoadFromSQL(locSql, glbDataBasePAODBC, 0, False) Then
            fugRetornaidNaturezaReceitaOcorrencia = locRes.FieldByName("idNaturezaReceitaOcorrencia").AsInteger
        End If

        locRes = Nothing
    End Function

    ''' <summary>
    ''' Returns the legislation text of the latest occurrence whose year is not after glbExercicio,
    ''' read from the first row of the descending order.
    ''' </summary>
    Public Function fugRetornaUltimaLegislacaoReceita(ByVal parIDNaturezaReceita As Integer) As String
        Dim locRes As New clsContainer
        Dim locSql As String

        locSql = " SELECT   dsLegislacaoReceita" &
                 " FROM     PPANaturezaReceitaOcorrencia" &
                 " WHERE    idNaturezaReceita = " & parIDNaturezaReceita &
                 "   AND    Year(dtAlteracao) <= " & glbExercicio &
                 " ORDER BY DtAlteracao DESC"

        If locRes.LoadFromSQL(locSql, glbDataBasePAODBC, 0, False) Then
            fugRetornaUltimaLegislacaoReceita = locRes.FieldByName("dsLegislacaoReceita").AsString
        End If
        locRes = Nothing
    End Function

    ''' <summary>
    ''' Extends codes shorter than the full mask of a vigência by appending the missing part of the
    ''' mask with its digits set to zero, then rewrites each nature through its binding. It works
    ''' inside the caller's transaction if one is open, and otherwise opens, commits or rolls back
    ''' its own. It returns True when there was nothing to adjust or every row was saved.
    ''' </summary>
    Public Function fugAjustaNivelCadastroNaturezaReceita(ByVal parIdNaturezaReceitaVigencia As Integer, ByVal parMostraBarraProgresso As Boolean) As Boolean
        Dim rsDados As DAORecordset
        Dim locBarraProgresso As clsProgresso
        Dim locTotalRegistros As Short
        Dim locSQL As String = "         SELECT TOP 1 nrNivel, mascaraAteNivel, LEN(mascaraAteNivel) AS nrTamanhoMascara "
        Dim locMascaraAteNivel As String = ""
        Dim locResultado As New clsContainer
        Dim locObjBD As New clsObjBancoDados
        Dim locNatureza As New clsNaturezaReceita
        Dim locUTransaction As Boolean
        Dim locMensagemErro As String = ""

        locSQL = locSQL & "  FROM PPANaturezaReceitaNivel"
        locSQL = locSQL & " WHERE idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia
        locSQL = locSQL & " ORDER BY nrNivel DESC"

        If supConsultaSQL(locSQL, enuCursorLocation.UseServer, glbDataBasePAODBC, rsDados) Then
            If Not rsDados.EOF Then
                locMascaraAteNivel = rsDados("mascaraAteNivel").Value
                rsDados.Close()
                ' The deepest level's mask turns into a zero template, for example "9.9.99"
                ' becomes "0.0.00". Codes are completed from this template further down.
                locMascaraAteNivel = Replace(locMascaraAteNivel, "9", "0")
                On Error GoTo ErrorHandle
                locSQL = "          SELECT * "
                locSQL = locSQL & "  FROM PPANaturezaReceita NR "
                locSQL = locSQL & " INNER JOIN PPANaturezaReceitaOcorrencia NRO "
                locSQL = locSQL & "         ON NR.idnaturezaReceita = NRO.idNaturezaReceita"
                locSQL = locSQL & " WHERE idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia
                ' Only codes shorter than the full mask are selected. Each row joins the nature
                ' with its occurrences, so a nature with several occurrences comes back once per
                ' occurrence.
                locSQL = locSQL & "   AND LEN(cdNaturezaReceita) < " & Len6(locMascaraAteNivel)

                If locResultado.LoadFromSQL(locSQL, glbDataBasePAODBC, 0, False) = False Then
                    Exit Function
                End If

                If locResultado.EOF Then
                    fugAjustaNivelCadastroNaturezaReceita = True
                    Exit Function
                End If

                ' The current transaction state is remembered so that commit and rollback only
                ' happen when this routine started the transaction. A caller's transaction is left
                ' for the caller to finish.
                locUTransaction = glbInTransacao
                If Not locUTransaction Then
                    sugBeginTrans()
                End If

                If parMostraBarraProgresso Then
                    locBarraProgresso = New clsProgresso
                    locBarraProgresso.TipoImagem = enuImagemProgresso.enuGravandoDados
                    locTotalRegistros = locResultado.Count
                    locBarraProgresso.ValorMaximo = 100
                    locBarraProgresso.Titulo = "Aguarde"
                    locBarraProgresso.BarraProgressoVisivel = True
                    locBarraProgresso.BotaoCancela = False
                    locBarraProgresso.Mensagem(1) = "Ajustando Naturezas da Receita"
                    locBarraProgresso.Valor = 0
                    locBarraProgresso.MostraJanela()
                End If

                Do While Not locResultado.EOF
                    If parMostraBarraProgresso Then
                        ' The progress value is a percentage of rows processed. For example, row 3
                        ' of 12 gives CShort(300 / 12) = 25.
                        locBarraProgresso.Valor = CShort((locResultado.Index * 100) / locTotalRegistros)
                    End If
                    DoEvents6()
                    ' The bindings are initialised once, on the first row. Later rows reuse them
                    ' after the Delete/Insert reset further down.
                    If locResultado.Index = 1 Then
                        locObjBD.Inicializar(locNatureza, enuBancoFinanceira.Plano)
                    End If

                    locObjBD.Dados.LoadRecordFromContainer(locResultado)
                    locNatureza.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locResultado)

                    ' Appends the tail of the template after the existing characters. For example,
                    ' "1.1" (3 characters) with "0.0.00" takes Mid from position 4, ".00", giving
                    ' "1.1.00". A code already as long as the template would get nothing appended.
                    locObjBD.Dados.FieldByName("cdNaturezaReceita").AsString = locResultado.FieldByName("cdNaturezaReceita").AsString & Mid(locMascaraAteNivel, Len6(locResultado.FieldByName("cdNaturezaReceita").AsString) + 1, Len6(locMascaraAteNivel))

                    locMensagemErro = ""
                    ' Grava is called without validation. On failure, any message is shown first,
                    ' then both paths jump to the handler, which rolls back if this routine owns
                    ' the transaction.
                    If Not locObjBD.Grava(False, locMensagemErro) Then
                        If locMensagemErro = "" Then
                            GoTo ErrorHandle
                        Else
                            supSMsgBox(locMensagemErro, vbExclamation)
                            GoTo ErrorHandle
                        End If
                    End If

                    ' Deleting and re-inserting the current records leaves each binding with one
                    ' blank record, so the next row is loaded into a clean record instead of being
                    ' merged into the one just saved.
                    locObjBD.Dados.Delete()
                    locNatureza.OcorrenciaObjBD.Dados.Delete()
                    locObjBD.Dados.Insert()
                    locNatureza.OcorrenciaObjBD.Dados.Insert()

                    locResultado.MoveNext()
                Loop

                If Not locUTransaction Then
                    sugCommitTrans()
                End If

                If parMostraBarraProgresso Then
                    locBarraProgresso.EscondeJanela()
                    locBarraProgresso = Nothing
                End If

                fugAjustaNivelCadastroNaturezaReceita = True

            End If
        End If

        Exit Function

ErrorHandle:
        ' A transaction opened by a caller is not rolled back here. One opened by this routine is
        ' rolled back only if it is still active.
        If Not locUTransaction Then 'Desfaz somente a transação iniciada nesta rotina.
            If glbInTransacao Then  'Se ainda estiver em transação
                sugRollback()
            End If
        End If

        If parMostraBarraProgresso Then
            locBarraProgresso.EscondeJanela()
            locBarraProgresso = Nothing
        End If

    End Function

    ''' <summary>
    ''' Cuts codes longer than the mask length of a vigência down to that length and rewrites each
    ''' nature through its binding, with the same transaction ownership rule as
    ''' fugAjustaNivelCadastroNaturezaReceita. It returns True when the length query ran, even if it
    ''' found no mask and nothing was changed.
    ''' </summary>
    Public Function fugAjustaTamanhoNivelCadastroNaturezaReceita(ByVal parIdNaturezaReceitaVigencia As Integer, ByVal parMostraBarraProgresso As Boolean) As Boolean
        Dim locTamMascara As Short
        Dim locBarraProgresso As clsProgresso
        Dim locTotalRegistros As Short
        Dim rsDados As New RecordSetFinanceira
        ' The length is taken from MAX(mascaraAteNivel), which is the greatest mask by string
        ' comparison within the vigência, not by number of characters.
        Dim locSQL As String = "         SELECT LEN(MAX(mascaraAteNivel)) AS nrTamanhoMascara "
        Dim locResultado As New clsContainer
        Dim locObjBD As New clsObjBancoDados
        Dim locNatureza As New clsNaturezaReceita
        Dim locUTransacao As Boolean
        Dim locMensagemErro As String = ""

        locSQL = locSQL & "  FROM PPANaturezaReceitaNivel"
        locSQL = locSQL & " WHERE idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia

        rsDados.setSQL(locSQL, enuBancoFinanceira.Plano)

        If rsDados.Exec Then
            If Not rsDados.snapShot.EOF Then
                locTamMascara = rsDados("nrTamanhoMascara")
            End If
            rsDados = Nothing
            If locTamMascara > 0 Then
                locSQL = "         SELECT      * "
                locSQL = locSQL & "  FROM      PPANaturezaReceita NR "
                locSQL = locSQL & " INNER JOIN PPANaturezaReceitaOcorrencia NRO "
                locSQL = locSQL & "         ON NR.idnaturezaReceita = NRO.idNaturezaReceita"
                locSQL = locSQL & " WHERE      idNaturezaReceitaVigencia = " & parIdNaturezaReceitaVigencia
                ' Only codes longer than that mask length are loaded. Each row again combines a
                ' nature with one of its occurrences.
                locSQL = locSQL & "   AND      LEN(cdNaturezaReceita) > " & locTamMascara

                If locResultado.LoadFromSQL(locSQL, glbDataBasePAODBC, 0, False) = False Then
                    Exit Function
                End If

                If locResultado.EOF Then
                    fugAjustaTamanhoNivelCadastroNaturezaReceita = True
                    Exit Function
                End If

                locUTransacao = glbInTransacao
                If locUTransacao = False Then
                    sugBeginTrans()
                End If

                If parMostraBarraProgresso Then
                    locBarraProgresso = New clsProgresso
                    locBarraProgresso.TipoImagem = enuImagemProgresso.enuGravandoDados
                    locTotalRegistros = locResultado.Count
                    locBarraProgresso.ValorMaximo = 100
                    locBarraProgresso.Titulo = "Aguarde"
                    locBarraProgresso.BarraProgressoVisivel = True
                    locBarraProgresso.BotaoCancela = False
                    locBarraProgresso.Mensagem(1) = "Ajustando Naturezas da Receita"
                    locBarraProgresso.Valor = 0
                    locBarraProgresso.MostraJanela()
                End If

                Do While Not locResultado.EOF
                    If parMostraBarraProgresso Then
                        locBarraProgresso.Valor = CShort((locResultado.Index * 100) / locTotalRegistros)
                        DoEvents6()
                    End If
                    If locResultado.Index = 1 Then
                        locObjBD.Inicializar(locNatureza, enuBancoFinanceira.Plano)
                    End If

                    locObjBD.Dados.LoadRecordFromContainer(locResultado)
                    locNatureza.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locResultado)
                    ' Left keeps the first locTamMascara characters. For example, with length 6,
                    ' "1.1.001" becomes "1.1.00".
                    locObjBD.Dados.FieldByName("cdNaturezaReceita").AsString = Left(locResultado.FieldByName("cdNaturezaReceita").AsString, locTamMascara)

                    locMensagemErro = ""
                    If locObjBD.Grava(False, locMensagemErro) = False Then
                        If locMensagemErro = "" Then
                            GoTo ErrorHandle
                        Else
                            supSMsgBox(locMensagemErro, vbExclamation)
                            GoTo ErrorHandle
                        End If
                    End If

                    ' Resets both bindings to a single blank record before the next row, as in the
                    ' level-completion routine.
                    locObjBD.Dados.Delete()
                    locNatureza.OcorrenciaObjBD.Dados.Delete()
                    locObjBD.Dados.Insert()
                    locNatureza.OcorrenciaObjBD.Dados.Insert()

                    locResultado.MoveNext()
                Loop

                If locUTransacao = False Then
                    sugCommitTrans()
                End If

                If parMostraBarraProgresso Then
                    locBarraProgresso.EscondeJanela()
                    locBarraProgresso = Nothing
                End If

            End If

            fugAjustaTamanhoNivelCadastroNaturezaReceita = True

        End If

        Exit Function

ErrorHandle:

        ' Rolls back only when this routine opened the transaction.
        If locUTransacao = False Then
            sugRollback()
        End If

        If parMostraBarraProgresso Then
            locBarraProgresso.EscondeJanela()
            locBarraProgresso = Nothing
        End If

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'validação acionada pelo ponto de extensão UT_PPA_valida_natureza_receita
    'Réplica da função funValidaNaturezaReceitaPPALDO. Para evitar o erro de chamada na compilação 629.
    'as funções funValidaNaturezaReceitaPPALDO e funUTValidaNaturezaReceitaPPALDO estão sendo mantidas em paralelo
    'em qualquer alteração deverá ser realizada em ambas.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function funUTValidaNaturezaReceitaPPALDO(ByVal parTipo As Short, _
                                                     ByVal parIDNaturezaReceita As Integer, _
                                                     ByVal parChavePrimaria As Short, _
                                                     ByVal parDtVigencia As Date, _
                                                     ByVal parTabela As String, _
                                                     ByVal parCondicao As String, _
                                                     ByRef parLocSQL As String, _
                                                     Optional ByVal parEhExclusao As Boolean = False) As String

        ' Public entry point for the UT_PPA_valida_natureza_receita extension point. It passes
        ' every argument unchanged to the private builder, so parLocSQL comes back filled in the
        ' same way.
        Return funValidaNaturezaReceitaPPALDO(parTipo _
                                            , parIDNaturezaReceita _
                                            , parChavePrimaria _
                                            , parDtVigencia _
                                            , parTabela _
                                            , parCondicao _
                                            , parLocSQL _
                                            , parEhExclusao)
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'validação acionada pelo ponto de extensão UT_PPA_valida_natureza_receita
    'Replica a função funValidaNaturezaReceita. Para evitar o erro de chamada na compilação 629.
    'as funções funValidaNaturezaReceita e funUTValidaNaturezaReceita estão sendo mantidas em paralelo
    'em qualquer alteração deverá ser realizada em ambas.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function funUTValidaNaturezaReceita(ByVal parCdChaveppa As clsContainer _
                                            , ByVal parIDNaturezaReceita As Integer _
                                            , ByVal parDtVigencia As Date _
                                            , ByVal parValidacao As enuValidaCategoria _
                                            , ByVal parImportaDadosCadastrais_Orcamento As Boolean _
                                            , ByVal parModuloChamada As Short _
                                            , ByRef parDsMensagem As String _
                                            , ByRef parMensagem As String _
                                            , ByVal parMsgPPA As String _
                                            , ByVal parCdUG As Short, ByVal parAno As Short _
                                            , ByRef parSQL As String _
                                            , Optional ByVal parEhExclusao As Boolean = False) As Boolean

        ' Public entry point for the same extension point. It forwards to the private validator,
        ' so the ByRef parDsMensagem, parMensagem and parSQL are filled exactly as in the internal
        ' path.
        Return funValidaNaturezaReceita(parCdChaveppa _
                                        , parIDNaturezaReceita _
                                        , parDtVigencia _
                                        , parValidacao _
                                        , parImportaDadosCadastrais_Orcamento _
                                        , parModuloChamada _
                                        , parDsMensagem _
                                        , parMensagem _
                                        , parMsgPPA _
                                        , parCdUG _
                                        , parAno _
                                        , parSQL _
                                        , parEhExclusao)
    End Function

    ''' <summary>
    ''' Saves with validation switched on and discards the error text. Callers only learn whether
    ''' the save succeeded.
    ''' </summary>
    Public Function funUTGravaNaturezaReceita(ByVal parContainerDados As clsContainer) As Boolean
        Dim locErro As String = ""
        Return funGravaNaturezaReceita(parContainerDados, True, locErro)
    End Function

    ' IAPSSIF 1647 - RECLASSIFICAÇÃO DA NATUREZA DE RECEITA TÁTICO 17

    Public Function fugAlteraTipoNaturezaReceita(ByVal parIDNaturezaReceita As Integer, ByVal pardtAlteracao As Date, ByVal parTipo As enuTipoNaturezaReceita, ByVal parValidaDados As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim locRetorno As DAORecordset
        Dim locContainer As clsContainer

        ' Changes the idTipo of the occurrence in force at pardtAlteracao. The occurrence is
        ' rewritten in place rather than added as a new dated one. The result is False when no
        ' occurrence qualifies, the query fails or the save fails.
        fugAlteraTipoNaturezaReceita = False

        ' Picks the occurrence with the latest dtAlteracao on or before the date, with no
        ' situation filter, together with the nature's code.
        If supConsultaSQL("SELECT Natureza.cdNaturezaReceita, Ocorrencia.* " _
                        & "  FROM PPANaturezaReceita Natureza, PPANaturezaReceitaOcorrencia Ocorrencia" _
                        & " WHERE Natureza.idNaturezaReceita = Ocorrencia.idNaturezaReceita" _
                        & "   AND Ocorrencia.idNaturezaReceita = " & parIDNaturezaReceita _
                        & "   AND Ocorrencia.dtAlteracao = (SELECT MAX(dtAlteracao) " _
                        & "                                   FROM PPANaturezaReceitaOcorrencia Vigencia" _
                        & "                                  WHERE Vigencia.idNaturezaReceita = Natureza.idNaturezaReceita" _
                        & "                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) _
                        & "                                )", enuCursorLocation.UseServer, glbDataBasePAODBC, locRetorno) Then
            If Not locRetorno.EOF Then

                locContainer = New clsContainer
                locContainer.LoadFromRecordset(locRetorno, False)

                locRetorno.Close()

                ' funGravaNaturezaReceita reads the code from a "Nivel" field. That field is added
                ' here and filled with the current code, so the direct update it performs writes
                ' back the same code.
                locContainer.AddField("Nivel", enuContainerDataType.dtString)

                locContainer.FieldByName("idTipo").AsInteger = parTipo
                locContainer.FieldByName("Nivel").AsString = locContainer.FieldByName("cdNaturezaReceita").AsString

                fugAlteraTipoNaturezaReceita = funGravaNaturezaReceita(locContainer, parValidaDados, parMensagemErro)

                locContainer = Nothing

            End If
        End If
    End Function

    ' IAPSSIF 2004 - DESATIVAÇÃO DA NATUREZA DE RECEITA SINTÉTICO.

    Public Function fugDesativaNaturezaReceita(ByVal parIDNaturezaReceita As Integer, ByVal pardtAlteracao As Date, ByRef parMensagemErro As String, Optional ByVal parValidaDados As Boolean = True) As Boolean

        Dim locRetorno As DAORecordset
        Dim locContainer As clsContainer

        ' Same flow as fugAlteraTipoNaturezaReceita, but it sets the situation of the current
        ' occurrence to inactive. Validation is on by default and can be switched off by the
        ' caller.
        fugDesativaNaturezaReceita = False

        If supConsultaSQL("SELECT Natureza.cdNaturezaReceita, Ocorrencia.* " _
                        & "  FROM PPANaturezaReceita Natureza, PPANaturezaReceitaOcorrencia Ocorrencia" _
                        & " WHERE Natureza.idNaturezaReceita = Ocorrencia.idNaturezaReceita" _
                        & "   AND Ocorrencia.idNaturezaReceita = " & parIDNaturezaReceita _
                        & "   AND Ocorrencia.dtAlteracao = (SELECT MAX(dtAlteracao) " _
                        & "                                   FROM PPANaturezaReceitaOcorrencia Vigencia" _
                        & "                                  WHERE Vigencia.idNaturezaReceita = Natureza.idNaturezaReceita" _
                        & "                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) _
                        & "                                )", enuCursorLocation.UseServer, glbDataBasePAODBC, locRetorno) Then
            If Not locRetorno.EOF Then

                locContainer = New clsContainer
                locContainer.LoadFromRecordset(locRetorno, False)

                locRetorno.Close()

                locContainer.AddField("Nivel", enuContainerDataType.dtString)

                locContainer.FieldByName("idSituacao").AsInteger = enuSituacao.situInativa
                locContainer.FieldByName("Nivel").AsString = locContainer.FieldByName("cdNaturezaReceita").AsString

                fugDesativaNaturezaReceita = funGravaNaturezaReceita(locContainer, parValidaDados, parMensagemErro)

                locContainer = Nothing

            End If
        End If
    End Function

    ''' <summary>
    ''' Tells whether a nature lies outside the given groups, as of pardtMovimento. It returns False
    ''' when the nature belongs to at least one of them. Otherwise it returns True and sets
    ''' parMensagem to a list of up to ten of those groups (code and description). If the group
    ''' query fails, it returns True without setting a message.
    ''' </summary>
    Public Function fugMensagemNaturezaReceitaNaoPertenceGrupo(ByVal parGrupoAssunto As Object, ByVal pardtMovimento As Date _
                                                               , ByVal parIDNaturezaReceita As Integer _
                                                               , ByRef parMensagem As String) As Boolean

        Dim locCodigo As Object = Nothing
        Dim locString As String = ""
        Dim locSql As String = ""
        Dim locMensagem As String = ""
        Dim rsCodigos As New RecordSetFinanceira

        fugMensagemNaturezaReceitaNaoPertenceGrupo = True

        ' A non-empty id list means the nature was found in at least one active group, so no
        ' message is needed. The Nothing returned for "none found" compares equal to "" and takes
        ' the Else branch.
        If fugRetornaNaturezaReceitaVariosGrupos(parGrupoAssunto, pardtMovimento, parIDNaturezaReceita) <> "" Then
            fugMensagemNaturezaReceitaNaoPertenceGrupo = False
        Else
            For Each locCodigo In parGrupoAssunto
                If Trim(locString) <> "" Then locString = locString & ", "
                locString = locString & locCodigo
            Next

            locSql = "SELECT TOP 10 COMPLETA(GA.cdGrupoAssunto, '00') cdGrupoAssunto, dsGrupoAssunto "
            locSql = locSql & "  FROM PPAGrupoAssunto GA, PPATipoGrupoAssunto TGA "
            locSql = locSql & " WHERE GA.idTipoGrupoAssunto = TGA.idTipoGrupoAssunto"
            locSql = locSql & "   AND GA.idTipoGrupoAssunto = " & enuTipoGrupoAssunto.tgaNaturezaReceita
            locSql = locSql & "   AND GA.cdGrupoAssunto in (" & locString & ")"
            locSql = locSql & " ORDER BY cdGrupoAssunto "

            rsCodigos.setSQL(locSql, enuBancoFinanceira.Plano)

            If Not rsCodigos.Exec Then
                rsCodigos = Nothing
                Exit Function
            End If

            ' The plural wording is chosen when UBound6 of the group array's first dimension is
            ' greater than 1.
            locMensagem = "Natureza da Receita não pertence " & If(UBound6(parGrupoAssunto, 1) > 1, "aos Grupos:", "ao Grupo:")

            Do While Not rsCodigos.EOF
                locMensagem &= vbCrLf & rsCodigos("cdGrupoAssunto") & " - " & rsCodigos("dsGrupoAssunto")
                rsCodigos.MoveNext()
            Loop

            rsCodigos = Nothing

            parMensagem = locMensagem

        End If

    End Function

    ''' <summary>
    ''' Returns, without running it, SQL that selects the highest code and description among natures
    ''' of origin 1 that are parents in the hierarchy. parWhere is appended right after the existing
    ''' WHERE condition, so it must begin with " AND ".
    ''' </summary>
    Public Function ObterSQLNaturezaReceitaTCE(Optional ByVal parWhere As String = "") As String
        Dim locSQL As String

        locSQL = "          SELECT TOP 1 dnr.cdNaturezaReceita, dnr.dsNaturezaReceita "
        locSQL = locSQL & " FROM   dataview_natureza_receita dnr "
        locSQL = locSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia "
        locSQL = locSQL & "          ON dnr.idNaturezaReceita = Hierarquia.idNAturezaReceitaPai "
        locSQL = locSQL & " WHERE  dnr.idOrigemNatureza = 1 "

        If parWhere <> "" Then
            locSQL = locSQL & parWhere
        End If

        locSQL = locSQL & " ORDER BY dnr.cdNaturezaReceita DESC "

        ObterSQLNaturezaReceitaTCE = locSQL
    End Function


    ''' <summary>
    ''' Brings a code to the full length of the mask of the latest vigência on or before a date.
    ''' Dots are removed, zeros appended up to the mask's digit count, and the masked form is
    ''' returned when parRetornaComMascara is set. For example, with mask "9.9.99", "1.1" becomes
    ''' "1100", or "1.1.00" after supEditaMascara with "#.#.##".
    ''' </summary>
    Public Function fugAjustaMascaraVigenciaNaturezaReceita(ByVal parCdNatureza As String, ByVal parDtVigencia As Date, ByVal parRetornaComMascara As Boolean) As String
        Dim locSQL As String, locRetorno As DAORecordset, locTam As Short, locCd As String = "", locMascara As String = ""
        locSQL = "SELECT TOP 1 Nivel.mascaraAteNivel , Nivel.NrNivel, dtReferencia"
        locSQL = locSQL & " FROM PPANaturezaReceitaNivel Nivel"
        locSQL = locSQL & " INNER JOIN PPANaturezaReceitaVigencia Vigencia ON (Nivel.idNaturezaReceitaVigencia = Vigencia.idNaturezaReceitaVigencia)"
        locSQL = locSQL & " WHERE Vigencia.dtReferencia <= " & funSQLAjustaData(parDtVigencia)
        ' Sorting by dtReferencia then nrNivel, both descending, makes the first row the deepest
        ' level of the most recent qualifying vigência, so its mask covers the whole code.
        locSQL = locSQL & " ORDER BY dtReferencia DESC, nrNivel DESC"
        If supConsultaSQL(locSQL, enuCursorLocation.UseServer, glbDataBasePAODBC, locRetorno) Then
            locTam = Len6(Replace(locRetorno("mascaraAteNivel").Value, ".", ""))
            locCd = Replace(parCdNatureza, ".", "")
            locMascara = Replace(locRetorno("mascaraAteNivel").Value, "9", "#")
            ' Only shorter codes are padded. A longer code is returned with its dots removed but
            ' otherwise unchanged.
            If Len6(locCd) < locTam Then locCd = locCd & String6(locTam - Len6(locCd), "0")
            fugAjustaMascaraVigenciaNaturezaReceita = locCd
            If parRetornaComMascara Then fugAjustaMascaraVigenciaNaturezaReceita = supEditaMascara(locCd, locMascara)
            locRetorno.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the highest level number defined for the vigência in force on 1 January of
    ''' glbExercicio.
    ''' </summary>
    Public Function fugObterNumeroNiveisNaturezaReceita() As Short
        Dim locNatureza As New clsNaturezaRecVigencia
        Dim locDadosOrigem As New clsObjBancoDados

        locDadosOrigem.Inicializar(locNatureza, enuBancoFinanceira.Plano)

        ' The vigência object is bound before CarregaVigenciaData runs, which loads the vigência
        ' together with its NaturezaReceitaNiveis used on the next step.
        locNatureza.CarregaVigenciaData("01/01/" & glbExercicio)

        Return locNatureza.NaturezaReceitaNiveis.funNrMaiorNivel()
    End Function

    ''' <summary>
    ''' Builds, without running it, SQL over the movement database that finds movements of revenues
    ''' whose nature's latest occurrence has situation 1 and whose movement date is on or after that
    ''' occurrence's date. The detailed form lists revenue, management unit and nature; otherwise
    ''' the SQL only tests for existence.
    ''' </summary>
    Public Function fugObterSQLMovimentacaoNaturezaReceitaDesativada(ByVal parMontaConsultaDetalhada As Boolean) As String
        Dim locSql As New AutoStringBuilder

        locSql = ""

        If parMontaConsultaDetalhada Then
            locSql = locSql & " SELECT DISTINCT Movimento.cdReceita, Movimento.cdUnidadeGestora "
            locSql = locSql & "      , OCORRENCIA.idNaturezaReceita "
            locSql = locSql & "      , NATUREZA.cdNaturezaReceita "
            locSql = locSql & "      , OCORRENCIA.dsDetalhadaNaturezaReceita "
        Else
            locSql = locSql & " SELECT TOP 1 1 "
        End If
        locSql = locSql & " FROM MOVIMENTO "
        locSql = locSql & " INNER JOIN RECEITA ON RECEITA.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
        locSql = locSql & "                   AND RECEITA.cdReceita = MOVIMENTO.cdReceita "
        locSql = locSql & (" INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia OCORRENCIA ")
        locSql = locSql & "         ON RECEITA.idNaturezaReceita = Ocorrencia.idNaturezaReceita "
        ' The occurrence taken for each nature is its most recent one overall, not one tied to a
        ' reference date. A nature that was deactivated and later reactivated is therefore not
        ' reported.
        locSql = locSql & "        AND OCORRENCIA.idSituacao = 1 "
        locSql = locSql & "        AND OCORRENCIA.dtAlteracao = (SELECT MAX(OcorrenciaAtual.dtAlteracao) "
        locSql = locSql & ("                                        FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia OcorrenciaAtual ")
        locSql = locSql & "                                       WHERE OcorrenciaAtual.idNaturezaReceita = OCORRENCIA.idNaturezaReceita "
        locSql = locSql & "                                     ) "
        locSql = locSql & (" INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NATUREZA ")
        locSql = locSql & "         ON NATUREZA.idNaturezaReceita = OCORRENCIA.idNaturezaReceita "
        locSql = locSql & " WHERE dtMovimento >= OCORRENCIA.dtAlteracao "
        ' Movements that appear in MOVIMENTOESTORNO, matched by sequence, management unit and
        ' year, are left out, so reversed movements do not count.
        locSql = locSql & "   AND nrSequencia NOT IN (SELECT nrSequencia FROM MOVIMENTOESTORNO "
        locSql = locSql & "                            WHERE MOVIMENTO.nrSequencia = MOVIMENTOESTORNO.nrSequencia     "
        locSql = locSql & "                              AND MOVIMENTO.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
        locSql = locSql & "                              AND MOVIMENTO.dtAnoEmissao = MOVIMENTOESTORNO.dtAno "
        locSql = locSql & "                          )"
        locSql = locSql & " ORDER BY "
        locSql = locSql & "          NATUREZA.cdNaturezaReceita "
        locSql = locSql & "        , MOVIMENTO.cdReceita"

        Return CStr(locSql)

    End Function

    ''' <summary>
    ''' Runs the existence form of the query on the movement database. The result is True when at
    ''' least one such movement exists.
    ''' </summary>
    Public Function fugExisteMovimentacaoNaturezaReceitaDesativada() As Boolean
        Return supExisteSQL(fugObterSQLMovimentacaoNaturezaReceitaDesativada(False), enuCursorLocation.UseClient, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Maps a nature id to its TCE counterpart for an exercise through the application's nature
    ''' service. If the service returns no view model, the input id is returned unchanged.
    ''' </summary>
    Public Function FugObterIdNaturezaReceitaTCE(ByVal parIdNaturezaReceita As Integer _
                                               , ByVal parExercicio As Integer) As Integer
        Dim locNaturezaReceitaTCEViewModel As GARMETIX.Financeira.PL.Aplicacao.NaturezaReceitaViewModel = Nothing

        ' An id of 0 is answered directly, without building the service.
        If parIdNaturezaReceita = 0 Then
            Return 0
        End If

        locNaturezaReceitaTCEViewModel = DirectCast(New GARMETIX.Financeira.PL.Aplicacao.NaturezaReceitaServico(False), GARMETIX.Financeira.PL.Aplicacao.INaturezaReceitaServico).ObterNaturezaTCE(parIdNaturezaReceita, parExercicio, glbDataBasePAODBC)

        If locNaturezaReceitaTCEViewModel IsNot Nothing Then
            Return locNaturezaReceitaTCEViewModel.IdNaturezaReceita
        Else
            Return parIdNaturezaReceita
        End If
    End Function
End Module
