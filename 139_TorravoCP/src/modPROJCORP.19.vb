' Shared helpers for financial routines. One builds a readable description of a stored movement,
' or refuses when another system produced it. Others read the database server's clock or year and
' fall back to the local clock. Another returns SQL text for an open-debt check instead of running
' it. The lookups share module globals: glbSQL holds each query before supCreateRecordset runs it,
' glbErro flags a refused movement, and each query targets a specific global connection (movement,
' CP, IN or main). Plain enums and Friend structures at the end carry values between other
' routines of the module.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Module modPROJCORP
#Region "Funções"
    ''' <summary>
    ''' Builds a one-line description of a movement for a sequence and management unit, or returns a
    ''' Portuguese message explaining why it could not. parParametro selects the detail: 2 appends
    ''' the movement date, and 1 changes which code picks the standard history text. If any
    ''' supCreateRecordset call fails, the function exits without assigning, so the caller receives
    ''' Nothing instead of a message. Callers should therefore check for Nothing as well as for the
    ''' three literal messages.
    ''' </summary>
    Public Function funProcuraTipoMovimento(ByVal nrSequencia As Integer, ByVal parCdUG As Integer, ByVal parParametro As Short) As String

        Dim rs As DAORecordset
        Dim tipoMovimento As String = ""
        Dim cdHistorico As String = ""

        ' This first pass only checks whether the movement belongs to another integrated system.
        ' Any row with idSistema above 1 other than 2, 4 and 99 blocks editing. For example,
        ' idSistema 3 is refused, while 1, 2, 4 and 99 fall through to the normal lookup.
        glbSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & nrSequencia
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " AND idSistema > 1 AND idSistema <> 99 "
        glbSQL = glbSQL & " AND idSistema not in (" & 4 & ", " & 2 & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enmForwardOnlyReadOnly, glbPlataforma, rs) Then
            Exit Function
        End If

        ' Only the existence of a row is tested here, and none of its fields are read.
        If Not rs.EOF Then

            funProcuraTipoMovimento = "Este lançamento " & nrSequencia & " foi originado da integração com outro produto e não pode ser alterado!"
            ' glbErro is set to -1 only on this refusal path; the not-found paths return a message
            ' but leave glbErro as it was.
            glbErro = -1
            rs.Close()
            Exit Function
        End If

        ' The second query reads the movement without the system filter, so rows from the systems
        ' allowed above are found here too.
        glbSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & nrSequencia
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enmForwardOnlyReadOnly, glbPlataforma, rs) Then
            Exit Function
        End If

        ' A sequence that does not exist for this unit ends here, before any detail text is built.
        If rs.EOF Then
            funProcuraTipoMovimento = "Não achou tipo de movimento!"
            rs.Close()
            Exit Function
        End If

        ' This is the header part of the result: sequence 1234 with type 440 gives "1234 - 440".
        tipoMovimento = nrSequencia & " - " & rs!cdTipoMovimento.Value
        ' Commitment details are added only for types 430 to 454 whose system history is 455 or
        ' 456 with idEmpenho 1. The subcommitment part appears only when its sequence is positive.
        ' The expense suffix is either " Sec: n" for a positive secondary expense or ":n" for the
        ' main one: secondary 3 yields " Despesa Sec: 3", while secondary 0 with expense 7 yields
        ' " Despesa:7".
        If (rs!cdTipoMovimento.Value >= 430 And rs!cdTipoMovimento.Value <= 454) Then
            If (rs!cdhistoricosistema.Value = 455 Or rs!cdhistoricosistema.Value = 456) And rs!idEmpenho.Value = 1 Then
                cdHistorico = " Nr: " & rs!nrEmpenho.Value &
                          " Ano: " & rs!dtAnoEmissao.Value &
                          If(rs!nrSequenciaSubEmpenho.Value > 0, " Sub: " & rs!nrSequenciaSubEmpenho.Value, "") &
                          " Despesa" &
                          If(rs!cdDespesaSecundaria.Value > 0, " Sec: " & rs!cdDespesaSecundaria.Value, ":" & rs!cdDespesa.Value)
            End If
        End If
        ' The plain expense label is a fallback used only when the commitment block above produced
        ' nothing, so the expense is not labelled twice.
        If rs!cdDespesa.Value <> 0 And cdHistorico = "" Then cdHistorico = " Despesa: " & rs!cdDespesa.Value
        ' Account, revenue and the optional date are appended in this fixed order after whatever
        ' was built so far. Account and revenue appear only for positive codes, and the date
        ' appears only when parParametro is 2.
        If rs!cdContaContabil.Value > 0 Then cdHistorico = cdHistorico & " Conta Contabil: " & rs!cdContaContabil.Value
        If rs!cdReceita.Value > 0 Then cdHistorico = cdHistorico & " Receita: " & rs!cdReceita.Value
        If parParametro = 2 Then cdHistorico = cdHistorico & " Data: " & rs!dtMovimento.Value
        ' The amount is always appended last, with grouped thousands and exactly two decimals; for
        ' example, 1234.5 renders as 1,234.50, with separators taken from the formatting culture.
        cdHistorico = cdHistorico & " Valor do Movimento: R$" & Format6(rs!vlMovimento.Value, "##,###,###,##0.00", 0, 0)

        If parParametro = 1 Then
            ' And binds tighter than Or here. So the system history code is the key when InInt
            ' matches it against 455,456, whatever idEmpenho is, or when the type matches
            ' 445,446,453,454 and idEmpenho is 1. Otherwise the movement type itself is the
            ' history key. Example: type 445, history 0 and idEmpenho 2 looks up history 445.
            glbSQL = "SELECT dsHistoricoRelato FROM HistoricoPadrao WHERE cdHistoricoPadrao = " & If(InInt(rs!cdhistoricosistema.Value, "455,456") Or InInt(rs!cdTipoMovimento.Value, "445,446,453,454") And rs!idEmpenho.Value = 1, rs!cdhistoricosistema.Value, rs!cdTipoMovimento.Value)
        Else
            ' For any parParametro other than 1, the system history code is always the key, even
            ' when it is zero.
            glbSQL = "SELECT dsHistoricoRelato FROM HistoricoPadrao WHERE cdHistoricoPadrao = " & rs!cdhistoricosistema.Value
        End If

        ' The SQL text already holds the chosen code, so the movement recordset is closed before
        ' the variable is reused for the history lookup on the CP connection.
        rs.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, enmForwardOnlyReadOnly, glbPlataforma, rs) Then
            Exit Function
        End If

        ' A missing standard history discards all the details built above and returns only this
        ' message.
        If rs.EOF Then
            funProcuraTipoMovimento = "Não achou histórico!"
            rs.Close()
            Exit Function
        End If
        ' The final shape is "sequence - type - history text - details", for example "1234 - 440 -
        ' <history> -  Despesa: 7 Valor do Movimento: R$1,234.50". The details always start with a
        ' space, so two spaces follow the last dash.
        funProcuraTipoMovimento = tipoMovimento & " - " & rs!dsHistoricoRelato.Value & " - " & cdHistorico
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the server's current date and time as text from the IN connection. It starts from
    ''' the local clock, so a failed or empty query still yields a value.
    ''' </summary>
    Public Function funRetornaDataServidor() As String

        Dim strSql As String
        Dim dtServidor As String

        ' Assigning Now to a String converts it using the current culture's date format.
        dtServidor = Now()

        strSql = "select getdate() as dtServidor"

        ' Unlike the other lookups, this call passes no recordset and reads the shared glbSnapShot
        ' afterwards. With a Boolean result, Not True is False, which equals 0, so this block runs
        ' when the query succeeded.
        If (Not supCreateRecordset(strSql, 0, glbDataBaseIN, glbDataBaseINODBC, enmForwardOnlyReadOnly, glbPlataformaIN)) = 0 Then
            ' An empty result keeps the local-clock text assigned above.
            If Not glbSnapShot.EOF Then
                dtServidor = glbSnapShot!dtServidor.Value
                glbSnapShot.Close()
            End If
        End If

        funRetornaDataServidor = dtServidor

    End Function

    ''' <summary>
    ''' Reads the same server clock as funRetornaDataServidor but returns a Date. The value stays
    ''' Now whenever the query cannot be opened.
    ''' </summary>
    Public Function funRetornaDataHoraServidor() As Date

        Dim rs As DAORecordset

        funRetornaDataHoraServidor = Now

        On Error GoTo funRetornaDataHoraServidor_Error

        Dim strSql As String = ""

        ' With Resume Next in force, a failing statement is skipped and execution continues with
        ' the next one. So the Now assigned above remains the result unless the server value is
        ' read and converted.
        On Error Resume Next

        strSql = "SELECT GETDATE() AS dtServidor"

        ' The options argument here is 128, where funProcuraTipoMovimento passes 0.
        If Not supCreateRecordset(strSql, 128, glbDataBaseIN, glbDataBaseINODBC, enmForwardOnlyReadOnly, glbPlataformaIN, rs) Then
            Exit Function
        End If

        ' The server value is rendered through the same text pattern as the local-clock fallback
        ' below and parsed back, so both paths produce values of the same form.
        funRetornaDataHoraServidor = CDate6(Format6(rs!dtServidor.Value, "DD/MM/YYYY HH:MM:SS", 0, 0))
        rs.Close()

        Exit Function

funRetornaDataHoraServidor_Error:

        funRetornaDataHoraServidor = CDate6(Format6(Now, "DD/MM/YYYY HH:MM:SS", 0, 0))

    End Function

    ''' <summary>
    ''' Returns SQL text, not a result; the caller must run it. The query lists a registration's
    ''' installments in states 1, 2, 3, 23, 24 or 25. A second half, joined with UNION ALL, adds
    ''' installments in states 1 to 3 whose debt traces back to an originating debt. Because UNION
    ''' ALL keeps duplicates, a row in states 1 to 3 can appear once from each half.
    ''' </summary>
    Public Function funPossuiDividasAbertasITBI(ByVal pcdTipoCadastro As Short,
                                                ByVal pnrCadastro As Long,
                                                ByVal pdtAnoDebito As Short,
                                                ByVal pcdDivida As Short,
                                                ByVal pcdsubDivida As Short,
                                                ByVal pnrParcela As Short) As String

        Dim strSQL As String = String.Empty

        strSQL = String.Format("SELECT DISTINCT cdTipoCadastro,nrCadastro,dtAnoDebito,cdDivida,cdSubDivida,nrParcela,stParcela
                    FROM DEBITO D1
                    WHERE cdTipoCadastro = {0}
                      AND nrCadastro = {1}
                      AND stParcela IN (1,2,3,23,24,25)", pcdTipoCadastro, pnrCadastro)

        ' A positive year excludes exactly one installment, identified by year, debt, subdebt and
        ' installment number. Zero or a negative year leaves the first half unrestricted, so year
        ' 0 lists every installment in the listed states.
        If (pdtAnoDebito > 0) Then
            strSQL += String.Format(" AND NOT (dtAnoDebito = {0}
                                 AND cdDivida = {1}
                                 AND cdSubDivida = {2}
                                 AND nrParcela = {3})", pdtAnoDebito, pcdDivida, pcdsubDivida, pnrParcela)
        End If

        ' The second half tests lineage with a nested CASE, tried in order. It first looks for a
        ' chain of three reparceling agreements, then two, then one. Each hop links a row flagged
        ' inTipoDebito 1 to a row flagged 0 in the same agreement and must end at an existing
        ' Debito row. Last, it looks for a DebitoAuto row linked through LevantamentoFiscal to an
        ' origin Debito row. Any match yields 1, and only installments scoring 1 are kept.
        strSQL += String.Format(" UNION ALL

            SELECT DISTINCT cdTipoCadastro,nrCadastro,dtAnoDebito,cdDivida,cdSubDivida,nrParcela,stParcela
            FROM DEBITO 
		            WHERE cdTipoCadastro = {0}
                      AND nrCadastro = {1} 
			          AND stParcela IN (1,2,3)
              
			            AND ( 
		               CASE WHEN COALESCE((SELECT TOP 1 1
                            FROM DebitoReparcelado DRDestino1
                            INNER JOIN DebitoReparcelado DROrigem1
                            ON DRDestino1.dtAnoAcordo = DROrigem1.dtAnoAcordo
                            AND DRDestino1.nrAcordo = DROrigem1.nrAcordo
                            INNER JOIN DebitoReparcelado DRDestino2
                            ON DRDestino2.cdTipoCadastro = DROrigem1.cdTipoCadastro
                            AND DRDestino2.nrCadastro = DROrigem1.nrCadastro
                            AND DRDestino2.dtAnoDebito = DROrigem1.dtAnoDebito
                            AND DRDestino2.cdDivida = DROrigem1.cdDivida
                            AND DRDestino2.cdSubDivida = DROrigem1.cdSubDivida
                            AND DRDestino2.nrParcela = DROrigem1.nrParcela
                            INNER JOIN DebitoReparcelado DROrigem2
                            ON DRDestino2.dtAnoAcordo = DROrigem2.dtAnoAcordo
                            AND DRDestino2.nrAcordo = DROrigem2.nrAcordo
                            INNER JOIN DebitoReparcelado DRDestino3
                            ON DRDestino3.cdTipoCadastro = DROrigem2.cdTipoCadastro
                            AND DRDestino3.nrCadastro = DROrigem2.nrCadastro
                            AND DRDestino3.dtAnoDebito = DROrigem2.dtAnoDebito
                            AND DRDestino3.cdDivida = DROrigem2.cdDivida
                            AND DRDestino3.cdSubDivida = DROrigem2.cdSubDivida
                            AND DRDestino3.nrParcela = DROrigem2.nrParcela
                            INNER JOIN DebitoReparcelado DROrigem3
                            ON DRDestino3.dtAnoAcordo = DROrigem3.dtAnoAcordo
                            AND DRDestino3.nrAcordo = DROrigem3.nrAcordo
                            INNER JOIN Debito DebitoOrigem
                            ON DebitoOrigem.cdTipoCadastro = DROrigem3.cdTipoCadastro
                            AND DebitoOrigem.nrCadastro = DROrigem3.nrCadastro
                            AND DebitoOrigem.dtAnoDebito = DROrigem3.dtAnoDebito
                            AND DebitoOrigem.cdDivida = DROrigem3.cdDivida
                            AND DebitoOrigem.cdSubDivida = DROrigem3.cdSubDivida
                            AND DebitoOrigem.nrParcela = DROrigem3.nrParcela
                            Where DRDestino1.cdTipoCadastro = Debito.cdTipoCadastro
                            AND DRDestino1.nrCadastro = Debito.nrCadastro
                            AND DRDestino1.dtAnoDebito = Debito.dtAnoDebito
                            AND DRDestino1.cdDivida = Debito.cdDivida
                            AND DRDestino1.cdSubDivida = Debito.cdSubDivida
                            AND DRDestino1.nrParcela = Debito.nrParcela
                            AND DRDestino1.inTipoDebito = 1
                            AND DROrigem1.inTipoDebito = 0
                            AND DRDestino2.inTipoDebito = 1
                            AND DROrigem2.inTipoDebito = 0
                            AND DRDestino3.inTipoDebito = 1
                            AND DROrigem3.inTipoDebito = 0
			            ), 0) = 1 THEN 1

                      ELSE CASE
                            WHEN COALESCE((SELECT TOP 1 1
                             FROM DebitoReparcelado DRDestino1
                             INNER JOIN DebitoReparcelado DROrigem1
                             ON DRDestino1.dtAnoAcordo = DROrigem1.dtAnoAcordo
                             AND DRDestino1.nrAcordo = DROrigem1.nrAcordo
                             INNER JOIN DebitoReparcelado DRDestino2
                             ON DRDestino2.cdTipoCadastro = DROrigem1.cdTipoCadastro
                             AND DRDestino2.nrCadastro = DROrigem1.nrCadastro
                             AND DRDestino2.dtAnoDebito = DROrigem1.dtAnoDebito
                             AND DRDestino2.cdDivida = DROrigem1.cdDivida
                             AND DRDestino2.cdSubDivida = DROrigem1.cdSubDivida
                             AND DRDestino2.nrParcela = DROrigem1.nrParcela
                             INNER JOIN DebitoReparcelado DROrigem2
                             ON DRDestino2.dtAnoAcordo = DROrigem2.dtAnoAcordo
                             AND DRDestino2.nrAcordo = DROrigem2.nrAcordo
                             INNER JOIN Debito DebitoOrigem
                             ON DebitoOrigem.cdTipoCadastro = DROrigem2.cdTipoCadastro
                             AND DebitoOrigem.nrCadastro = DROrigem2.nrCadastro
                             AND DebitoOrigem.dtAnoDebito = DROrigem2.dtAnoDebito
                             AND DebitoOrigem.cdDivida = DROrigem2.cdDivida
                             AND DebitoOrigem.cdSubDivida = DROrigem2.cdSubDivida
                             AND DebitoOrigem.nrParcela = DROrigem2.nrParcela
                             Where DRDestino1.cdTipoCadastro = Debito.cdTipoCadastro
                             AND DRDestino1.nrCadastro = Debito.nrCadastro
                             AND DRDestino1.dtAnoDebito = Debito.dtAnoDebito
                             AND DRDestino1.cdDivida = Debito.cdDivida
                             AND DRDestino1.cdSubDivida = Debito.cdSubDivida
                             AND DRDestino1.nrParcela = Debito.nrParcela
                             AND DRDestino1.inTipoDebito = 1
                             AND DROrigem1.inTipoDebito = 0
                             AND DRDestino2.inTipoDebito = 1
                             AND DROrigem2.inTipoDebito = 0
                           ), 0) = 1 THEN 1       

                                   ELSE CASE 
                                          WHEN Coalesce ((SELECT TOP 1 1 
                                                          FROM   debitoreparcelado drdestino 
                                                                 INNER JOIN debitoreparcelado drorigem 
                                                                   ON drdestino.dtanoacordo = drorigem.dtanoacordo 
                                                                      AND drdestino.nracordo = drorigem.nracordo 
                                                                 INNER JOIN debito debitoorigem 
                                                                   ON debitoorigem.cdtipocadastro = drorigem.cdtipocadastro 
                                                                      AND debitoorigem.nrcadastro = drorigem.nrcadastro 
                                                                      AND debitoorigem.dtanodebito = drorigem.dtanodebito 
                                                                      AND debitoorigem.cddivida = drorigem.cddivida 
                                                                      AND debitoorigem.cdsubdivida = drorigem.cdsubdivida 
                                                                      AND debitoorigem.nrparcela = drorigem.nrparcela 
                                                          WHERE  drdestino.cdtipocadastro = debito.cdtipocadastro 
                                                                 AND drdestino.nrcadastro = debito.nrcadastro 
                                                                 AND drdestino.dtanodebito = debito.dtanodebito 
                                                                 AND drdestino.cddivida = debito.cddivida 
                                                                 AND drdestino.cdsubdivida = debito.cdsubdivida 
                                                                 AND drdestino.nrparcela = debito.nrparcela 
                                                                 AND drdestino.intipodebito = 1 
                                                                 AND drorigem.intipodebito = 0 
								            ), 0) = 1 THEN 1 

                                          ELSE CASE 
                                                       WHEN COALESCE((SELECT TOP 1 1 FROM DebitoAuto DA 
                                                                        INNER JOIN DebitoAuto DALF
                                                                        ON    DA.cdSecretaria = DALF.cdSecretaria
                                                                        AND   DA.cdDepartamento = DALF.cdDepartamento
                                                                        AND   DA.dtAnoAuto = DALF.dtAnoAuto
                                                                        AND   DA.nrAutoInfracao = DALF.nrAutoInfracao
                                                                        AND   DA.nrSequenciaAuto = DALF.nrSequenciaAuto
                                                                        INNER JOIN LevantamentoFiscal LFDestino
                                                                        ON    LFDestino.cdTipoCadastro = DALF.cdTipoCadastro
                                                                        AND   LFDestino.nrCadastro = DALF.nrCadastro
                                                                        AND   LFDestino.dtAnoDebito = DALF.dtAnoDebito
                                                                        AND   LFDestino.cdDivida = DALF.cdDivida
                                                                        AND   LFDestino.cdSubDivida = DALF.cdSubDivida
                                                                        AND   LFDestino.nrParcela = DALF.nrParcela
                                                                        INNER JOIN levantamentofiscal lforigem 
                                                                          ON lforigem.nrlevantamento = lfdestino.nrlevantamento 
                                                                        INNER JOIN debito debitoorigem 
                                                                          ON debitoorigem.cdtipocadastro = lforigem.cdtipocadastro 
                                                                             AND debitoorigem.nrcadastro = lforigem.nrcadastro 
                                                                             AND debitoorigem.dtanodebito = lforigem.dtanodebito 
                                                                             AND debitoorigem.cddivida = lforigem.cddivida 
                                                                             AND debitoorigem.cdsubdivida = lforigem.cdsubdivida 
                                                                             AND debitoorigem.nrparcela = lforigem.nrparcela 
                                                                 WHERE  da.cdtipocadastro = debito.cdtipocadastro 
                                                                        AND da.nrcadastro = debito.nrcadastro 
                                                                        AND da.dtanodebito = debito.dtanodebito 
                                                                        AND da.cddivida = debito.cddivida 
                                                                        AND da.cdsubdivida = debito.cdsubdivida 
                                                                        AND da.nrparcela = debito.nrparcela 
                                                                        AND lfdestino.intipodebito = 1 
                                                                        AND lforigem.intipodebito = 0 
											             ), 0) = 1 THEN 1 
                                                        ELSE 0 
                                                      END 
                                               END 
                                        END 
                              END ) = 1", pcdTipoCadastro, pnrCadastro)

        ' Nothing is executed here; the text is returned as built. Because String.Format fills {0}
        ' and {1}, any literal brace added to the query must be doubled, or the call will throw at
        ' run time.
        funPossuiDividasAbertasITBI = strSQL

    End Function

    ''' <summary>
    ''' Returns the server's four-digit year as text from the main connection. CONVERT style 20
    ''' yields yyyy-mm-dd hh:mi:ss, and VARCHAR(4) keeps only the leading year.
    ''' </summary>
    Public Function funRetornaAnoServidor() As String

        Dim rs As DAORecordset

        ' Year(Now) is an Integer converted to String here, so the fallback has the same
        ' four-digit form as the server value.
        funRetornaAnoServidor = Year(Now)

        On Error GoTo funRetornaAnoServidor_Error

        Dim strSql As String = ""

        On Error Resume Next

        strSql = "select CONVERT(VARCHAR(4),GETDATE(),20) as dtServidor"

        ' If the query cannot be opened, the function returns the local year set above. Because of
        ' Resume Next, a failure while reading the field also leaves that year in place.
        If Not supCreateRecordset(strSql, 128, glbDatabase, glbDataBaseODBC, enmForwardOnlyReadOnly, glbPlataforma, rs) Then
            Exit Function
        End If

        funRetornaAnoServidor = rs!dtServidor.Value
        rs.Close()

        Exit Function

funRetornaAnoServidor_Error:

        funRetornaAnoServidor = Year(Now)

    End Function
#End Region
End Module

#Region "Enumeradores"
    ''' <summary>
    ''' Both enums give enuProprio the value 1 and share the value 2, so a stored 2 reads as
    ''' enuVinculado in one and enuVinculadoFederal in the other. Values 3 and 4 have no counterpart
    ''' here. Both are declared after End Module, so they are used without the module name.
    ''' </summary>
    Public Enum enuIDTipoFonteRecurso As Integer
        enuProprio = 1
        enuVinculado = 2
    End Enum

    Public Enum enuTipoFonteRecurso As Integer
        enuProprio = 1
        enuVinculadoFederal = 2
        enuVinculadoEstadual = 3
        enuOutros = 4
    End Enum
#End Region

#Region "Estruturas"
    ''' <summary>
    ''' Dim inside a Structure declares a Public field, so callers read and write these fields
    ''' directly. Friend keeps these types inside this assembly. As value types they are copied on
    ''' assignment, so a change to a copy does not reach an array element unless it is written back.
    ''' </summary>
    Friend Structure typCodValor
        Dim cdCodigo As Integer
        Dim vlValor1 As Decimal
        Dim vlValor2 As Decimal
        Dim vlValor3 As Decimal
    End Structure

    ''' <summary>
    ''' typCronograma and typEstornoCronograma have identical fields but are distinct types, so one
    ''' cannot be assigned to the other; copy them field by field. The month is a Short.
    ''' </summary>
    Friend Structure typCronograma
        Dim dtMesCronograma As Short
        Dim vlCronograma As Decimal
    End Structure

    Friend Structure typEstornoCronograma
        Dim dtMesCronograma As Short
        Dim vlCronograma As Decimal
    End Structure

    Friend Structure typGrupoContas
        Dim Codigo As Integer
        Dim Nivel As String
        Dim Descricao As String
    End Structure

    ''' <summary>
    ''' Holds the same four identifying fields, all as text, that begin typPagamentoOP and
    ''' typRetencoesOP.
    ''' </summary>
    Friend Structure typOPInserida
        Dim idEmpenho As String
        Dim nrEmpenho As String
        Dim dtAnoEmissao As String
        Dim nrSubempenho As String
    End Structure

    ''' <summary>
    ''' Almost every field is String, including amounts and dates, and only vlReservado is Decimal.
    ''' Values must be converted before arithmetic or ordering, since text compares character by
    ''' character: "9" sorts after "10".
    ''' </summary>
    Friend Structure typPagamentoOP
        Dim idEmpenho As String
        Dim nrEmpenho As String
        Dim dtAnoEmissao As String
        Dim nrSubempenho As String
        Dim vlOrdemPagto As String
        Dim cdHistPadrao As String
        Dim dsComplHistorico As String
        Dim cdContaRestos As String
        Dim dtProximoVencto As String
        Dim cdArtigoCaixa As String
        Dim cdBancoRecebedor As String
        Dim cdAgenciaRecebedora As String
        Dim dgAgenciaRecebedora As String
        Dim cdContaRecebedora As String
        Dim dgContaRecebedora As String
        Dim dtExigibilidade As String
        Dim dtJustificativa As String
        Dim dtPrazoPrestContas As String
        Dim nrSequenciaSistema As String
        Dim inMovimentoRestos As String
        Dim cdBancoCE As String
        Dim nrChequeCE As String
        Dim cdhistoricosistema As String
        Dim inSeleciona As String
        Dim nrOP As String
        Dim tpIdentificacao As String
        Dim cdInscricao As String
        Dim idDispFinanceira As String
        Dim vlReservado As Decimal
        Dim nrProcessoPrestContas As String
    End Structure

    ''' <summary>
    ''' The day, month and period summaries share one shape (unit, account, description, amount,
    ''' reversal) and differ only in the name of the amount field.
    ''' </summary>
    Friend Structure typResumoDia
        Dim cdUG As Short
        Dim cdConta As Integer
        Dim dsConta As String
        Dim vlDia As Decimal
        Dim vlEstorno As Decimal
    End Structure

    Friend Structure typResumoMes
        Dim cdUG As Short
        Dim cdConta As Integer
        Dim dsConta As String
        Dim vlMes As Decimal
        Dim vlEstorno As Decimal
    End Structure

    Friend Structure typResumoPeriodo
        Dim cdUG As Short
        Dim cdConta As Integer
        Dim dsConta As String
        Dim vlPeriodo As Decimal
        Dim vlEstorno As Decimal
    End Structure

    ''' <summary>
    ''' Unit and account are String here, unlike the Short and Integer fields of the summary
    ''' structures above, so matching them requires conversion.
    ''' </summary>
    Friend Structure typResumoRetencao
        Dim cdConta As String
        Dim cdUG As String
        Dim vlRetencao As Decimal
    End Structure

    ''' <summary>
    ''' Every field is String except dtPrevisaoVencto, which is a Date and holds Date.MinValue until
    ''' assigned.
    ''' </summary>
    Friend Structure typRetencoesOP
        Dim idEmpenho As String
        Dim nrEmpenho As String
        Dim dtAnoEmissao As String
        Dim nrSubempenho As String
        Dim vlOrdemPagto As String
        Dim idContaContabil As String
        Dim cdContaContabil As String
        Dim vlRetencao As String
        Dim cdHistPadrao As String
        Dim dsComplHistorico As String
        Dim vlTotalRetencao As String
        Dim nrSequenciaSistema As String
        Dim inMovimentoRestos As String
        Dim cdEmenta As String
        Dim cdFonteRecurso As String
        Dim cdFornecedor As String
        Dim dtPrevisaoVencto As Date
    End Structure

    ''' <summary>
    ''' Both codes are Short, so values above 32767 do not fit.
    ''' </summary>
    Friend Structure typSelecaoFormatador
        Dim cdUnidadeGestora As Short
        Dim cdFundamentoLegal As Short
    End Structure
#End Region
