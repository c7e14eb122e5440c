' Manages the approval steps (trâmites) of processes. It records and removes TramiteProcesso rows,
' works out which órgãos a process, empenho or contract belongs to, and decides whether a step may
' proceed by comparing AprovaTramite entries with the OrgaoTramiteUsuario configuration in force.
' funVerificaTramitePendente is the main path: it gets the órgão list from funBuscaOrgaos, climbs
' to parent órgãos through funProcuraNivelOrgao when a step has no configured approvers, and asks
' AprovaTramite to test approvers and show the missing ones. Those routines share the module
' fields below, so funVerificaTramitePendente must set them before the helpers read them.
Option Explicit On

Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Module modLCTramites
#Region "Variáveis Locais"
    'Declara variáveis de controle dos trâmites
    Private locVarreTramitesAnteriores As Boolean
    ''' <summary>
    ''' Count of configuration rows found for the step being checked. It is either the RecordCount
    ''' of the direct query or the value returned by funProcuraNivelOrgao. A value of zero is what
    ''' triggers the climb to a parent órgão.
    ''' </summary>
    Private locTotalAprovadores As Short
    ''' <summary>
    ''' Scratch buffer for building parenthesised lists. funBuscaOrgaos leaves its result here, and
    ''' funProcuraNivelOrgao reuses it as the opening "(". Its content after either call should not
    ''' be relied on elsewhere.
    ''' </summary>
    Private locOrgao As String = ""
    ''' <summary>
    ''' Parenthesised list of órgão reduced codes, e.g. "(3,7)", pasted straight into IN clauses.
    ''' funVerificaTramitePendente fills it, and funProcuraNivelOrgao replaces it with the codes of
    ''' a parent órgão. AprovaTramite reads it when listing missing approvers, so it has to be set
    ''' before AprovaTramite runs.
    ''' </summary>
    Private locOrgaosProcesso As String = ""
    ''' <summary>
    ''' Pieces of the comma-separated cdOrgao list that funProcuraNivelOrgao splits.
    ''' </summary>
    Private locIntervalos() As String
    ''' <summary>
    ''' Target step passed to funVerificaTramitePendente. In the second pass, funProcuraNivelOrgao
    ''' uses this value minus 10 as the upper bound of its step range.
    ''' </summary>
    Private locNrOrdemTramite As Short
#End Region

#Region "Variáveis Globais"

    'Estrutura de Usuários
    Public glbUsuariosInclusao() As typUsuariosTramites
    Public glbUsuariosSubs() As typUsuariosTramites

    ''' <summary>
    ''' &amp;H20 is 32, the character code of the space key; the trailing S types the literal as
    ''' Short.
    ''' </summary>
    Public Const KEY_SPACE As Short = &H20S
#End Region

    ''' <summary>
    ''' Kind of empenho a step refers to. Its numeric value is written to
    ''' TramiteProcesso.TIPO_EMPENHO and used as a filter. Nao_Informado (0) means the step is not
    ''' tied to an empenho, and the routines here then leave out their empenho columns and
    ''' conditions.
    ''' </summary>
    Public Enum Enum_TpEmpenho
        Nao_Informado = 0
        Empenho_Normal = 1
        Empenho_Complementar = 2
        EmpenhoRP_Normal = 3
        EmpenhoRP_Complementar = 4
        Requisicao_EmpenhoRP = 5
    End Enum

    ''' <summary>
    ''' Returns the dtVigencia of the newest configuration row for one roteiro, órgão and step, and
    ''' hands back its nrSequencia and inExigeAprovacao through the ByRef parameters. Rows are
    ''' ordered by dtVigencia and then nrSequencia, both descending, and TOP 1 keeps the latest
    ''' version. Unlike the other configuration queries in this module, there is no dtVigencia &lt;=
    ''' today limit, so a future-dated version is returned as well. When nothing matches or the
    ''' query fails, the caller gets 1 January 1900 with outputs 0 and False.
    ''' </summary>
    Function funRetornaVigenciaAtivaTramite(ByVal parCdRoteiro As Short, _
                                         ByVal parcdOrgao As Short, _
                                         ByVal parNrTramite As Short, _
                                         ByRef parRetornoSeqAtiva As Short, _
                                         ByRef parInExigeAprovacao As Boolean) As Date


        ' 1900-01-01 is the sentinel a caller receives when no configuration row exists.
        Dim vl_Retorno As New Date(1900, 1, 1)


        Try
            Dim ssql As String
            Dim Rst As DAORecordset

            ' The outputs are reset before querying, so a caller that reuses its variables does
            ' not see values from an earlier call when nothing is found.
            parRetornoSeqAtiva = 0
            parInExigeAprovacao = False

            ' TOP 1 with a descending sort on both columns selects the single newest version. Two
            ' rows with equal dtVigencia are separated by the higher nrSequencia.
            ssql = "SELECT TOP 1 dtVigencia , nrSequencia, inExigeAprovacao FROM OrgaoTramiteUsuario "
            ssql = ssql & " WHERE cdRoteiro = " & parCdRoteiro
            ssql = ssql & " AND cdOrgaoReduzido = " & parcdOrgao
            ssql = ssql & " AND nrOrdemTramite = " & parNrTramite
            ssql = ssql & " ORDER BY dtVigencia DESC, nrSequencia DESC"

            ' In this module, mode 2 with an output recordset is how supCreateRecordset runs a
            ' SELECT. A False result means nothing was opened, and the defaults above stand.
            If supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, Rst) = True Then
                If Not Rst.EOF Then
                    ' The three fields are copied only when a row exists; an empty result keeps
                    ' the sentinel date and the reset outputs.
                    vl_Retorno = Rst!dtVigencia.Value
                    parRetornoSeqAtiva = Rst!nrSequencia.Value
                    parInExigeAprovacao = Rst!inExigeAprovacao.Value
                End If
                Rst.Close()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        Return vl_Retorno

    End Function

    ''' <summary>
    ''' Returns True when at least one configured approver, or one of that approver's substitutes,
    ''' already holds an approval ('A') for this process step. In that case it also shows a message
    ''' naming them, so a caller can refuse an edit. The path runs from the TramiteProcesso row of
    ''' the step to the process's órgãos, then to each órgão's current configuration rows, then for
    ''' each approver to the latest AprovaTramite entry among the approver and substitutes. It
    ''' returns False for step 0, a missing TramiteProcesso row, a failed query, or as soon as an
    ''' órgão's first current configuration row does not require approval.
    ''' </summary>
    Function funVerificaAprovacaoTramite(ByVal pardtAnoProcesso As Short, _
                                         ByVal parNrProcesso As Integer, _
                                         ByVal parcdTpProcesso As Short, _
                                         ByVal parNrOrdemTramite As Short, _
                                         ByVal parTpEmpenho As Enum_TpEmpenho, _
                                         ByVal parAnoEmpenho As Short, _
                                         ByVal parNrEmpenho As Integer, _
                                         ByVal parID_InstrumentoContratual As Integer, _
                                         ByVal parID_TermoAditivo As Integer) As Boolean

        Dim varOrgao As Short
        Dim strNomeAprovador As String = ""
        Dim arrAprovadores() As typAprovadores
        Dim strUsuariosAprovaram As String = ""

        Try

            Dim adodbRecOrgaos As DAORecordset
            Dim adodbRec As DAORecordset
            Dim adodbRecUsuarios As DAORecordset
            Dim adodbRecSubstitutos As DAORecordset
            Dim adodbRecAprovatramite As DAORecordset
            Dim adodbRecReplicado As DAORecordset
            Dim ssql As String
            Dim rtn_cdRoteiro As Short
            Dim blnAcho As Boolean

            'Define o Valor de Retorno como Falso
            funVerificaAprovacaoTramite = False

            ' Step 0 is treated as having no approval flow, so nothing can have been approved.
            If parNrOrdemTramite = 0 Then
                funVerificaAprovacaoTramite = False
                Exit Function
            End If

            'Captura o CodigoRoteiro do processo
            ssql = "SELECT cdtpProcesso, cdtpModalidade, CODIGO_ROTEIRO, nrModalidade FROM TramiteProcesso"
            ssql = ssql & " WHERE dtAno = " & pardtAnoProcesso
            ssql = ssql & "   AND nrProcesso = " & parNrProcesso
            ssql = ssql & "   AND cdTpProcesso = " & parcdTpProcesso
            ssql = ssql & "   AND nrOrdemTramite = " & parNrOrdemTramite

            ' The TramiteProcesso row of the step supplies the roteiro, modality number, process
            ' type and modality type used in the later AprovaTramite filters. If several rows
            ' match, only the first is read.
            If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adodbRec) Then
                Exit Function
            End If

            ' With no TramiteProcesso row, the step was never recorded, so there is nothing
            ' approved to report.
            If adodbRec.EOF Then
                adodbRec.Close()
                Exit Function
            End If

            If Not adodbRec.EOF Then

                ' A null cdtpProcesso skips the whole check and leaves the result False.
                If Not IsNull(adodbRec!cdtpProcesso.Value) Then
                    rtn_cdRoteiro = adodbRec!CODIGO_ROTEIRO.Value

                    ' Slot 0 is never filled. Approvers are appended from index 1, which is why
                    ' the duplicate scan also starts at 1.
                    ReDim arrAprovadores(0)

                    'Captura a Lista de Orgãos
                    If parcdTpProcesso = 0 Then
                        ' Process type 0 takes its órgãos from OrgaoPesquisa. A step tied to an
                        ' empenho, contract or amendment takes them from the licitation process
                        ' through INSCON_ORGAO. Anything else uses OrgaoProcesso.
                        ssql = "SELECT cdOrgaoReduzido FROM OrgaoPesquisa"
                        ssql = ssql & " WHERE dtAnoPesquisa = " & pardtAnoProcesso
                        ssql = ssql & "   AND nrPesquisa = " & parNrProcesso
                    ElseIf parNrEmpenho <> 0 Or parID_InstrumentoContratual <> 0 Or parID_TermoAditivo <> 0 Then
                        ' The join goes from each órgão to the licitation process by its PKID, so
                        ' the órgãos listed are those linked to the licitation, not those in
                        ' OrgaoProcesso.
                        ssql = " SELECT O.cdorgaoreduzido FROM ORGAO O "
                        ssql &= " INNER JOIN INSCON_ORGAO IO ON IO.ID_ORGAO = O.ID"
                        ssql &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO"
                        ssql = ssql & " WHERE PL.dtAnoProcesso = " & pardtAnoProcesso
                        ssql = ssql & "   AND pl.nrProcesso = " & parNrProcesso
                    Else
                        ssql = " SELECT cdOrgaoReduzido FROM OrgaoProcesso"
                        ssql = ssql & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                        ssql = ssql & "   AND nrProcesso = " & parNrProcesso
                    End If

                    ' This query goes through clsSQL.ConsultaSqlPadrao rather than
                    ' supCreateRecordset. A failure returns False without any message.
                    If Not clsSQL.ConsultaSqlPadrao(ssql, adodbRecOrgaos, 0) Then
                        funVerificaAprovacaoTramite = False
                        Exit Function
                    End If

                    ' Each órgão is checked in turn, and approvals from all of them are gathered
                    ' into one message.
                    Do While Not adodbRecOrgaos.EOF

                        ' Loads the configuration rows in force today. The two correlated
                        ' subqueries pick the newest dtVigencia not after today and, within it,
                        ' the highest nrSequencia, so one configuration version per órgão, roteiro
                        ' and step survives. Example: if today's latest version has dtVigencia D
                        ' with sequences 1 and 2, only the rows of (D, 2) are returned, and a
                        ' version dated after today is ignored.
                        ssql = "SELECT * FROM OrgaoTramiteUsuario u"
                        ssql &= " WHERE u.cdOrgaoReduzido = " & adodbRecOrgaos!cdOrgaoReduzido.Value
                        ssql &= "   AND u.cdRoteiro = " & rtn_cdRoteiro
                        ssql &= "   AND u.nrOrdemTramite = " & parNrOrdemTramite
                        ssql &= "   AND u.dtVigencia = (SELECT TOP 1 dtVigencia"
                        ssql &= "                       FROM OrgaoTramiteUsuario"
                        ssql &= "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                        ssql &= "                         AND cdRoteiro = u.cdRoteiro"
                        ssql &= "                         AND nrOrdemTramite = U.nrOrdemTramite"
                        ssql &= "                         AND dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
                        ssql &= "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"
                        ssql &= "   AND u.nrSequencia = (SELECT TOP 1 nrSequencia"
                        ssql &= "                        FROM OrgaoTramiteUsuario"
                        ssql &= "                        WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                        ssql &= "                          AND cdRoteiro = u.cdRoteiro"
                        ssql &= "                          AND nrOrdemTramite = U.nrOrdemTramite"
                        ssql &= "                          AND dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
                        ssql &= "                        ORDER BY dtVigencia DESC, nrSequencia DESC)"

                        ' A failed query leaves the function with False, as if nothing had been
                        ' approved.
                        If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adodbRecUsuarios) Then
                            Exit Function
                        End If

                        ' Only the first configuration row is tested. If it does not require
                        ' approval, the whole function returns False at once, and órgãos not yet
                        ' visited are not examined.
                        If Not adodbRecUsuarios.EOF Then
                            'Verifica se o Órgão/Trâmite exige a aprovação
                            If adodbRecUsuarios!inExigeAprovacao.Value = 0 Then
                                adodbRecUsuarios.Close()
                                adodbRec.Close()
                                Exit Function
                            End If
                        End If

                        ' One pass per configured approver of this órgão.
                        Do While Not adodbRecUsuarios.EOF

                            ' Substitutes are matched on the same configuration version
                            ' (dtVigencia and nrSequencia) as the approver's row, so substitutes
                            ' named under an older version are not counted.
                            ssql = "SELECT cdSubstituto"
                            ssql &= " FROM UsuarioSubstituto"
                            ssql &= " WHERE cdOrgaoReduzido = " & adodbRecOrgaos!cdOrgaoReduzido.Value
                            ssql &= "   AND cdRoteiro = " & rtn_cdRoteiro
                            ssql &= "   AND nrOrdemTramite = " & parNrOrdemTramite
                            ssql &= "   AND cdAutorizador = " & adodbRecUsuarios!cdAutorizador.Value
                            ssql &= "   AND dtVigencia = #" & VB6Methods.Format6(adodbRecUsuarios!dtVigencia.Value, "yyyy-mm-dd", 0, 0) & "#"
                            ssql &= "   AND nrSequencia = " & adodbRecUsuarios!nrSequencia.Value
                            ssql &= " ORDER BY cdSubstituto"

                            ' Each approver row opens a fresh substitutes recordset, which is
                            ' closed right after the codes are read.
                            If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adodbRecSubstitutos) Then
                                Exit Function
                            End If

                            'Retorna o Autorizador Principal e Substitutos
                            strNomeAprovador = adodbRecUsuarios!cdAutorizador.Value

                            'Varre os Substitudos
                            Do While Not adodbRecSubstitutos.EOF
                                ' Substitute codes are appended after the approver's code,
                                ' separated by commas, in cdSubstituto order.
                                strNomeAprovador = strNomeAprovador & "," & adodbRecSubstitutos!cdSubstituto.Value
                                adodbRecSubstitutos.MoveNext()
                            Loop
                            adodbRecSubstitutos.Close()

                            ' Wraps the codes into an IN list: approver 12 with substitutes 15 and
                            ' 20 gives "(12,15,20)".
                            strNomeAprovador = "(" & strNomeAprovador & ")"

                            '-- Verifica se o Autorizador ou Substituto já Aprovou --

                            ssql = "SELECT APROVATRAMITE.CdAutorizadorSubstituto, "
                            ssql &= "      APROVATRAMITE.IdSituacaoAtual, "
                            ssql &= "      APROVATRAMITE.InTramiteReplicado, "
                            ssql &= "      APROVATRAMITE.CdAutorizadorOriginal "
                            ssql &= " FROM APROVATRAMITE "
                            ssql &= "      INNER JOIN TRAMITEPROCESSO ON "
                            ssql &= "      TRAMITEPROCESSO.ID = APROVATRAMITE.ID_TRAMITEPROCESSO "

                            ssql &= " WHERE APROVATRAMITE.cdOrgaoReduzido = " & adodbRecOrgaos!cdOrgaoReduzido.Value
                            ssql &= "   And APROVATRAMITE.cdRoteiro = " & rtn_cdRoteiro
                            ssql &= "   And APROVATRAMITE.nrOrdemTramite = " & parNrOrdemTramite

                            ' The idSequencia subquery keeps only the most recent AprovaTramite
                            ' entry made by this approver or a substitute for this process, step
                            ' and configuration version. A later rejection or cancellation
                            ' therefore hides an earlier approval.
                            ssql &= "   And APROVATRAMITE.idSequencia = (Select MAX(AprovaTramite.idSequencia) idSequencia"
                            ssql &= "                                      FROM AprovaTramite"
                            ssql &= "                                     WHERE AprovaTramite.CdOrgaoReduzido = " & adodbRecOrgaos!cdOrgaoReduzido.Value
                            ssql &= "                                       And AprovaTramite.CdRoteiro = " & rtn_cdRoteiro
                            ssql &= "                                       And AprovaTramite.NrOrdemTramite = " & parNrOrdemTramite
                            ssql &= "                                       And AprovaTramite.DtAno = " & pardtAnoProcesso
                            ssql &= "                                       And AprovaTramite.NrProcesso = " & parNrProcesso
                            ssql &= "                                       And AprovaTramite.DtVigencia = #" & VB6Methods.Format6(adodbRecUsuarios!dtVigencia.Value, "yyyy-mm-dd", 0, 0) & "#"
                            ssql &= "                                       And AprovaTramite.NrSequenciaVigencia = " & adodbRecUsuarios!nrSequencia.Value
                            ' The same IN list is applied inside the subquery and again in the
                            ' outer WHERE, so the maximum is taken among these users only.
                            ssql &= "                                       And AprovaTramite.cdAutorizadorSubstituto In " & strNomeAprovador & ")"

                            ssql &= "   And AprovaTramite.dtAno = " & pardtAnoProcesso
                            ssql &= "   And AprovaTramite.nrProcesso = " & parNrProcesso
                            ' Modality number, process type and modality type come from the
                            ' TramiteProcesso row read at the start, so approvals recorded under a
                            ' different modality are not counted.
                            ssql &= "   And AprovaTramite.nrModalidade = " & adodbRec!nrModalidade.Value
                            ssql &= "   And AprovaTramite.cdTpProcesso = " & adodbRec!cdtpProcesso.Value
                            ssql &= "   And AprovaTramite.cdTpModalidade = " & adodbRec!cdtpModalidade.Value
                            ssql &= "   And AprovaTramite.dtVigencia = #" & VB6Methods.Format6(adodbRecUsuarios!dtVigencia.Value, "yyyy-mm-dd", 0, 0) & "#"
                            ssql &= "   And AprovaTramite.nrSequenciaVigencia = " & adodbRecUsuarios!nrSequencia.Value
                            ssql &= "   And AprovaTramite.cdAutorizadorSubstituto In " & strNomeAprovador

                            ' The empenho, contract and amendment filters apply only when the
                            ' caller supplies them. When they are zero, approvals recorded under
                            ' any TramiteProcesso row of this process step count.
                            If parTpEmpenho <> 0 Then
                                ssql &= " and TRAMITEPROCESSO.TIPO_EMPENHO = " & parTpEmpenho
                                ssql &= " and TRAMITEPROCESSO.ANO_EMPENHO = " & parAnoEmpenho
                                ssql &= " and TRAMITEPROCESSO.NUMERO_EMPENHO = " & parNrEmpenho
                            End If

                            If parID_InstrumentoContratual > 0 Then
                                ssql &= "   and TRAMITEPROCESSO.ID_INSTRUMENTO_CONTRATUAL = " & parID_InstrumentoContratual
                            End If

                            If parID_TermoAditivo > 0 Then
                                ssql &= "   and TRAMITEPROCESSO.ID_TERMO_ADITIVO = " & parID_TermoAditivo
                            End If

                            ' A failed query ends the function; approvals found so far are neither
                            ' returned nor shown.
                            If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adodbRecAprovatramite) Then
                                Exit Function
                            End If

                            'Avalia se existe aprovação para o Autorizadores
                            If Not adodbRecAprovatramite.EOF Then
                                ' Only situation 'A' counts as an approval; Trim removes
                                ' surrounding spaces from the stored code.
                                If Trim(adodbRecAprovatramite!idSituacaoAtual.Value) = "A" Then
                                    'Verifica se o Autorizador já não foi incluido
                                    blnAcho = False
                                    ' Linear scan of arrAprovadores from index 1, so each approver
                                    ' code is recorded once even if it appears under several
                                    ' órgãos or configuration rows.
                                    If VB6ArrayMethods.UBound6(arrAprovadores, 1) > 0 Then
                                        For varOrgao = 1 To VB6ArrayMethods.UBound6(arrAprovadores, 1)
                                            ' The scan keeps running after a match; blnAcho only
                                            ' records whether any slot matched.
                                            If arrAprovadores(varOrgao).cdAutorizador = adodbRecAprovatramite!cdAutorizadorSubstituto.Value Then
                                                blnAcho = True
                                            End If
                                        Next
                                    End If
                                    If blnAcho = False Then
                                        ' Grows the array by one and stores the approver in the
                                        ' new last slot.
                                        ReDim Preserve arrAprovadores(VB6ArrayMethods.UBound6(arrAprovadores, 1) + 1)
                                        arrAprovadores(VB6ArrayMethods.UBound6(arrAprovadores, 1)).cdAutorizador = adodbRecAprovatramite!cdAutorizadorSubstituto.Value

                                        'Trâmite replicado: busca a aprovação do autorizador original
                                        If (adodbRecAprovatramite!inTramiteReplicado.Value <> 0 And adodbRecAprovatramite!cdautorizadororiginal.Value <> 0) Then

                                            ' For a replicated entry, the approval shown comes
                                            ' from a non-replicated entry instead. The query finds
                                            ' any user whose newest entry for this process step,
                                            ' modality and type is a non-replicated 'A'; TOP 1
                                            ' with the vigência ordering picks one of them. The
                                            ' user listed and the True result come from that row.
                                            ' If no such row exists, nothing is listed for this
                                            ' approver.
                                            ssql = "SELECT top 1 cdAutorizadorSubstituto, idSituacaoAtual FROM APROVATRAMITE AT1"
                                            ssql &= " WHERE AT1.cdOrgaoReduzido = " & adodbRecOrgaos!cdOrgaoReduzido.Value
                                            ssql &= "   AND AT1.cdRoteiro = " & rtn_cdRoteiro
                                            ssql &= "   AND AT1.nrOrdemTramite = " & parNrOrdemTramite
                                            ssql &= "   AND AT1.dtAno = " & pardtAnoProcesso
                                            ssql &= "   AND AT1.nrProcesso = " & parNrProcesso
                                            ssql &= "   AND AT1.nrModalidade = " & adodbRec!nrModalidade.Value
                                            ssql &= "   AND AT1.cdTpProcesso = " & adodbRec!cdtpProcesso.Value
                                            ssql &= "   AND AT1.cdTpModalidade = " & adodbRec!cdtpModalidade.Value
                                            ' Excluding replicated rows here means the lookup
                                            ' cannot land on another replica.
                                            ssql &= "   AND AT1.inTramiteReplicado = 0"
                                            ssql &= "   AND AT1.idSituacaoAtual = 'A'"
                                            ssql &= "   AND AT1.idSequencia = (SELECT MAX(idSequencia) idSequencia"
                                            ssql &= "                      FROM aprovatramite"
                                            ssql &= "                      WHERE cdOrgaoReduzido = AT1.cdOrgaoReduzido"
                                            ssql &= "                        AND cdRoteiro = AT1.cdRoteiro "
                                            ssql &= "                        AND nrOrdemTramite = AT1.nrOrdemTramite "
                                            ssql &= "                        AND dtAno = AT1.dtAno "
                                            ssql &= "                        AND nrProcesso = AT1.nrProcesso "
                                            ssql &= "                        AND nrModalidade = AT1.nrModalidade "
                                            ssql &= "                        AND cdTpProcesso = AT1.cdTpProcesso "
                                            ssql &= "                        AND cdTpModalidade = AT1.cdTpModalidade "
                                            ssql &= "                        AND cdAutorizadorSubstituto = AT1.cdAutorizadorSubstituto )"
                                            ' The newest configuration version comes first, so TOP
                                            ' 1 prefers an approval given under the latest
                                            ' vigência and sequence.
                                            ssql &= " ORDER BY AT1.DtVigencia desc, AT1.nrsequenciaVigencia Desc"

                                            If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adodbRecReplicado) Then
                                                Exit Function
                                            End If

                                            ' InStr on "code - " stops the same original approver
                                            ' from being listed twice when several replicated
                                            ' entries lead back to the same approval.
                                            If Not adodbRecReplicado.EOF Then
                                                If InStr(strUsuariosAprovaram, adodbRecReplicado!cdAutorizadorSubstituto.Value & " - ") <= 0 Then
                                                    strUsuariosAprovaram = strUsuariosAprovaram & Chr(13) & adodbRecReplicado!cdAutorizadorSubstituto.Value & " - " & funProcuraUsuario(adodbRecReplicado!cdAutorizadorSubstituto.Value)
                                                    funVerificaAprovacaoTramite = True
                                                End If
                                            End If
                                            adodbRecReplicado.Close()

                                        Else
                                            'Alimenta com o Usuário qua aprovou
                                            strUsuariosAprovaram = strUsuariosAprovaram & Chr(13) & adodbRecAprovatramite!cdAutorizadorSubstituto.Value & " - " & funProcuraUsuario(adodbRecAprovatramite!cdAutorizadorSubstituto.Value)
                                            ' Each approver line starts with Chr(13), so the
                                            ' message shows one user per line as "code - name",
                                            ' with the name from funProcuraUsuario.
                                            funVerificaAprovacaoTramite = True
                                        End If

                                    End If
                                End If
                            End If
                            ' The per-approver recordset is closed before moving on, because the
                            ' same variable is reopened for the next approver.
                            adodbRecAprovatramite.Close()

                            adodbRecUsuarios.MoveNext()
                        Loop
                        ' Closes this órgão's configuration rows before the outer loop moves to
                        ' the next órgão.
                        adodbRecUsuarios.Close()

                        adodbRecOrgaos.MoveNext()
                    Loop

                    adodbRecOrgaos.Close()

                    ' The message appears only when at least one approval was found; True is then
                    ' returned so the caller can block the change.
                    If funVerificaAprovacaoTramite Then
                        Call supSMsgBox("Não é permitida a sua alteração. Os seguintes usuários aprovaram este trâmite: " & Chr(13) & strUsuariosAprovaram, vbExclamation)
                    End If
                End If

            End If

            adodbRec.Close()


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Builds the parenthesised list of órgão reduced codes that a process, empenho or contract
    ''' belongs to, e.g. "(3,7)", ready for an IN clause. It returns "" when no órgão is found. An
    ''' empenho takes precedence over a contract, and a contract over the roteiro-based lookup.
    ''' Roteiro 1 reads OrgaoPesquisa, a homologated process reads the licitation's INSCON_ORGAO
    ''' órgãos, and otherwise OrgaoProcesso is used. The result also stays in locOrgao. On an
    ''' exception the function shows a message and returns Nothing, which VB string comparison
    ''' treats as equal to "".
    ''' </summary>
    Function funBuscaOrgaos(ByVal parCodigoRoteiro As Short, _
                            ByVal pardtAno As Short, _
                            ByVal parnrprocessorequisicao As Integer, _
                            ByVal parTpEmpenho As Enum_TpEmpenho, _
                            ByVal parAnoEmpenho As Short, _
                            ByVal parNrEmpenho As Integer, _
                            ByVal parID_InstrumentoContratual As Integer, _
                            ByVal parHomologado As Boolean) As String

        Try
            Dim AdoRs As DAORecordset
            Dim AdoRsInstrumento As DAORecordset
            Dim linha As Short
            Dim flgAchei As Boolean
            Dim strSQL = New StringBuilder(String.Empty)
            Dim ssql As String = String.Empty

            ' Empenho branch: the órgão comes from the DESPESA budget lines of the pedido de
            ' empenho with that year and number. Only the first row is used, so the list holds a
            ' single code.
            If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then


                strSQL.Clear()

                strSQL.AppendLine("SELECT d.cdOrgaoReduzido")
                strSQL.AppendLine("  FROM PEDIDO_EMPENHO E")
                strSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ED")
                strSQL.AppendLine("    ON ED.ID_PEDIDO_EMPENHO = E.ID")
                strSQL.AppendLine(" INNER JOIN DESPESA D ON D.ID = ED.ID_DESPESA ")
                strSQL.AppendLine(String.Format("WHERE E.ANO = {0}", parAnoEmpenho))
                strSQL.AppendLine(String.Format("  AND E.NUMERO = {0}", parNrEmpenho))

                If Not supCreateRecordset(strSQL.ToString(), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) Then
                    Exit Function
                End If

                ' flgAchei is set only when a row exists, so an empenho without budget lines
                ' returns "".
                If Not AdoRs.EOF Then
                    flgAchei = True
                    locOrgao = "(" & AdoRs!CdOrgaoReduzido.Value & ")"
                End If

                AdoRs.Close()

            ElseIf parID_InstrumentoContratual > 0 Then

                'Órgão para Recursos Oramentários na Habilitação do Contrato
                ssql = "Select CdUnidadeGestora, TpInstrumentoContratual, "
                ssql = ssql & " DtAnoInstrumentoContratual, NrInstrumentoContratual "
                ssql = ssql & " from "
                ssql = ssql & " InstrumentoContratual "
                ssql = ssql & " Where "
                ssql = ssql & " ID = " & parID_InstrumentoContratual


                ' Contract branch: the contract's key (unit, type, year and number) is read first.
                ' If the ID does not exist, flgAchei stays False and the function returns "".
                If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRsInstrumento) Then
                    Exit Function
                End If

                If Not AdoRsInstrumento.EOF Then

                    ' Instrument type 1 takes the órgãos of the budget lines on its Contrato_Item
                    ' rows, joined on year and expense code. It falls back to the process's
                    ' OrgaoProcesso rows when it has none. Every other instrument type goes
                    ' straight to OrgaoProcesso.
                    If AdoRsInstrumento!TpInstrumentoContratual.Value = 1 Then

                        ssql = "Select Despesa.CdOrgaoReduzido "
                        ssql = ssql & " From "
                        ssql = ssql & " Contrato_Item Inner Join Despesa On "
                        ssql = ssql & " Contrato_Item.Dt_Ano_Exercicio = Despesa.DtAno And "
                        ssql = ssql & " Contrato_Item.Cd_Despesa = Despesa.CdDespesa "
                        ssql = ssql & " Where "
                        ssql = ssql & " Contrato_Item.Cd_UG = " & AdoRsInstrumento!CdUnidadeGestora.Value & " And "
                        ssql = ssql & " Contrato_Item.Tp_Instrumento_Contratual = " & AdoRsInstrumento!TpInstrumentoContratual.Value & " And "
                        ssql = ssql & " Contrato_Item.Dt_Ano_Instrumento_Contratual = " & AdoRsInstrumento!DtAnoInstrumentoContratual.Value & " And "
                        ssql = ssql & " Contrato_Item.Nr_Instrumento_Contratual = " & AdoRsInstrumento!NrInstrumentoContratual.Value

                        If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) Then
                            Exit Function
                        End If

                        ' An instrument with no items falls back to the órgãos of the requesting
                        ' process identified by pardtAno and parnrprocessorequisicao.
                        If AdoRs.EOF Then

                            ssql = "Select cdOrgaoReduzido from OrgaoProcesso"
                            ssql = ssql & " where dtAnoProcesso = " & pardtAno
                            ssql = ssql & " And nrProcesso = " & parnrprocessorequisicao

                            If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) Then
                                Exit Function
                            End If

                        End If

                    Else

                        ' Non-type-1 instruments use the requesting process's órgãos directly.
                        ssql = "Select cdOrgaoReduzido from OrgaoProcesso"
                        ssql = ssql & " where dtAnoProcesso = " & pardtAno
                        ssql = ssql & " And nrProcesso = " & parnrprocessorequisicao

                        If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) Then
                            Exit Function
                        End If

                    End If

                    ' Joins the codes with commas. Rows 3 and 7 build "(", then "(3", "(3,7" and
                    ' finally "(3,7)". With no rows the text is "()", but flgAchei stays False, so
                    ' "" is returned.
                    linha = 0
                    locOrgao = "("
                    flgAchei = False

                    Do While Not AdoRs.EOF
                        flgAchei = True
                        linha = linha + 1
                        If linha > 1 Then
                            locOrgao = locOrgao & ","
                        End If

                        locOrgao = locOrgao & AdoRs!cdOrgaoReduzido.Value

                        AdoRs.MoveNext()
                    Loop
                    locOrgao = locOrgao & ")"
                    AdoRs.Close()

                End If
                ' The instrument recordset stays open across the item and fallback queries and is
                ' closed only after the list has been built.
                AdoRsInstrumento.Close()

            Else

                ' Roteiro 1, which funVerificaTramitePendente labels Pesquisa, reads the
                ' pesquisa's órgãos from OrgaoPesquisa.
                If parCodigoRoteiro = 1 Then
                    ssql = "Select cdOrgaoReduzido from OrgaoPesquisa"
                    ssql = ssql & " where dtAnoPesquisa = " & pardtAno
                    ssql = ssql & " And nrpesquisa = " & parnrprocessorequisicao

                ElseIf parHomologado Then
                    'Se o Processo está homologado então o Órgão Considerado é do PL
                    ssql = "SELECT DISTINCT cdOrgaoReduzido "
                    ssql &= " FROM ORGAO O "
                    ssql &= " INNER JOIN INSCON_ORGAO IO ON IO.ID_ORGAO = O.ID"
                    ssql &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO"
                    ' DISTINCT keeps one row per órgão code even when the licitation links the
                    ' same código reduzido through several INSCON_ORGAO rows.
                    ssql &= " WHERE dtAnoProcesso = " & pardtAno
                    ssql &= " AND nrProcesso = " & parnrprocessorequisicao

                Else
                    'No caso da Requisição utiliza o Órgão efetivo
                    ssql = "Select cdOrgaoReduzido from OrgaoProcesso"
                    ssql = ssql & " where dtAnoProcesso = " & pardtAno
                    ssql = ssql & " And nrProcesso = " & parnrprocessorequisicao
                End If

                ' All three roteiro cases share this one query call and the joining loop below.
                If Not supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) Then
                    Exit Function
                End If

                ' Same joining as in the contract branch; flgAchei becomes True only when at least
                ' one row was read.
                linha = 0
                locOrgao = "("
                flgAchei = False

                Do While Not AdoRs.EOF
                    flgAchei = True
                    linha = linha + 1
                    If linha > 1 Then
                        locOrgao = locOrgao & ","
                    End If

                    locOrgao = locOrgao & AdoRs!cdOrgaoReduzido.Value

                    AdoRs.MoveNext()
                Loop
                locOrgao = locOrgao & ")"
                AdoRs.Close()

            End If

            ' Returning "" rather than "()" lets callers detect a process without órgãos before
            ' the list reaches an IN clause, where "()" is not valid SQL.
            If flgAchei Then
                funBuscaOrgaos = locOrgao
            Else
                funBuscaOrgaos = ""
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the TramiteProcesso rows matching the process, modality, step and roteiro key,
    ''' together with their AprovaTramite rows. It returns True when all deletes succeed. Step 0
    ''' returns True without touching the database. A failed query calls supRollback and returns
    ''' False, so work done inside a transaction the caller opened is undone. An exception shows a
    ''' message and returns False without calling supRollback.
    ''' </summary>
    Function funExcluiTramiteProcesso(ByVal pardtAnoProcesso As Short, _
                                        ByVal parNrProcesso As Integer, _
                                        ByVal parcdTpProcesso As Short, _
                                        ByVal parcdTpModalidade As Short, _
                                        ByVal parNrModalidade As Integer, _
                                        ByVal parNrOrdemTramite As Short, _
                                        ByVal parCodigoRoteiro As Short, _
                                        ByVal parTpEmpenho As Enum_TpEmpenho, _
                                        ByVal parAnoEmpenho As Short, _
                                        ByVal parNrEmpenho As Integer, _
                                        ByVal parID_Instrumento_Contratual As Integer, _
                                        ByVal parID_Termo_Aditivo As Integer) As Boolean

        Try
            Dim rSnapshot As DAORecordset

            ' Step 0 has no TramiteProcesso row, so there is nothing to delete and the call counts
            ' as a success.
            If parNrOrdemTramite = 0 Then
                funExcluiTramiteProcesso = True
                Exit Function
            End If

            Dim rtnTramiteProcesso As Integer = 0

            'Verifica o ponteiro em TramiteProcesso
            glbSQL = "Select ID FROM TramiteProcesso "
            ' glbSQL is a shared global buffer, so this overwrites whatever SQL text a caller left
            ' in it.
            glbSQL = glbSQL & " WHERE dtAno = " & pardtAnoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And cdTpProcesso = " & parcdTpProcesso
            glbSQL = glbSQL & " And cdTpModalidade = " & parcdTpModalidade
            glbSQL = glbSQL & " And nrModalidade = " & parNrModalidade
            glbSQL = glbSQL & " And nrOrdemTramite = " & parNrOrdemTramite
            glbSQL = glbSQL & " And CODIGO_ROTEIRO = " & parCodigoRoteiro

            ' Contract, amendment and empenho conditions are added only when supplied. When they
            ' are zero, the delete covers matching rows whatever those columns hold.
            If parID_Instrumento_Contratual > 0 Then
                glbSQL = glbSQL & " And ID_Instrumento_Contratual = " & parID_Instrumento_Contratual
            End If

            If parID_Termo_Aditivo > 0 Then
                glbSQL = glbSQL & " And ID_Termo_Aditivo = " & parID_Termo_Aditivo
            End If

            If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                glbSQL = glbSQL & " And Tipo_Empenho = " & parTpEmpenho
                glbSQL = glbSQL & " And Ano_Empenho = " & parAnoEmpenho
                glbSQL = glbSQL & " And Numero_Empenho = " & parNrEmpenho
            End If

            ' A failure while reading the IDs already triggers a rollback, even though nothing has
            ' been deleted yet in this call.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rSnapshot) Then
                supRollback()
                funExcluiTramiteProcesso = False
                Exit Function
            End If

            ' Every matching row is removed, not just the first.
            Do While Not rSnapshot.EOF
                rtnTramiteProcesso = rSnapshot!ID.Value

                ' A zero or negative ID is skipped rather than used in a DELETE.
                If rtnTramiteProcesso > 0 Then

                    ' Child AprovaTramite rows are deleted before their TramiteProcesso row, so no
                    ' approval is left pointing at a removed ID. Mode 4 without a recordset is how
                    ' this module runs statements that return no rows.
                    glbSQL = "DELETE FROM APROVATRAMITE"
                    glbSQL = glbSQL & " WHERE ID_TRAMITEPROCESSO = " & rtnTramiteProcesso
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        supRollback()
                        funExcluiTramiteProcesso = False
                        Exit Function
                    End If

                    ' The parent row is removed by its ID only after its approvals are gone; a
                    ' failure here also rolls back the earlier deletes of the transaction.
                    glbSQL = "DELETE FROM TramiteProcesso "
                    glbSQL = glbSQL & " WHERE ID = " & rtnTramiteProcesso
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        supRollback()
                        funExcluiTramiteProcesso = False
                        Exit Function
                    End If
                End If

                rSnapshot.MoveNext()
            Loop
            ' True is set only after the loop ends without a failed delete.
            rSnapshot.Close()

            funExcluiTramiteProcesso = True


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funExcluiTramiteProcesso = False
        End Try
    End Function

    ''' <summary>
    ''' Warns the user and returns True when roteiro 2 has at least one órgão and step whose
    ''' configuration in force today requires approval. The warning says that the proposal must then
    ''' be entered at Abertura e Julgamento rather than directly in the edital. Because the outer
    ''' inExigeAprovacao &lt;&gt; 0 filter is combined with the latest-version subqueries, a group
    ''' counts only if its current version requires approval, not an older one. A failed query or an
    ''' exception returns False.
    ''' </summary>
    Function funExisteParametrizacaoDipensavel() As Boolean

        Try

            Dim rst As DAORecordset
            ' False is the default, so both a failed query and an empty result mean no such
            ' dependency.
            funExisteParametrizacaoDipensavel = False

            glbSQL = "Select * FROM OrgaoTramiteUsuario u "
            glbSQL = glbSQL & " WHERE u.cdRoteiro = " & 2
            glbSQL = glbSQL & " And u.inExigeAprovacao <> 0"
            glbSQL = glbSQL & "   And u.dtVigencia = (Select TOP 1 dtVigencia"
            glbSQL = glbSQL & "                       FROM OrgaoTramiteUsuario"
            glbSQL = glbSQL & "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
            glbSQL = glbSQL & "                         And cdRoteiro = u.cdRoteiro"
            glbSQL = glbSQL & "                         And nrOrdemTramite = U.nrOrdemTramite"
            glbSQL = glbSQL & "                         And dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
            glbSQL = glbSQL & "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"
            glbSQL = glbSQL & "   And u.nrSequencia = (Select TOP 1 nrSequencia"
            glbSQL = glbSQL & "                        FROM OrgaoTramiteUsuario"
            glbSQL = glbSQL & "                        WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
            glbSQL = glbSQL & "                          And cdRoteiro = u.cdRoteiro"
            glbSQL = glbSQL & "                          And nrOrdemTramite = U.nrOrdemTramite"
            glbSQL = glbSQL & "                          And dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
            glbSQL = glbSQL & "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rst) Then
                Exit Function
            End If

            ' Any single row is enough to raise the warning; the number of rows is not used.
            If Not rst.EOF Then
                supSMsgBox("Existe dependência de Tramites e Aprovação para os Processos Dispensáveis, não será possível realizar a Proposta Comercial diretamente no Edital. A proposta deverá ser realizada na Abertura e Julgamento.", vbExclamation)
                funExisteParametrizacaoDipensavel = True
                rst.Close()
            Else
                rst.Close()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function

    ''' <summary>
    ''' Returns True when a TramiteProcesso row already exists for the process, modality, roteiro
    ''' and step, or when the step is 0. As a side effect it deletes that row's AprovaTramite
    ''' entries, so approvals start over. When the modality number is 0 outside roteiro 1, the
    ''' modality is first read from ProcessoLicitatorio, the same lookup funGravaTramiteProcesso
    ''' performs, so both build the same row key. Only the first matching row's approvals are
    ''' removed. A failed delete calls supRollback but still returns True; an exception returns
    ''' False.
    ''' </summary>
    Function funVerificaTramiteProcessoJaGravado(ByVal pardtAnoProcesso As Short, _
                                              ByVal parNrProcesso As Integer, _
                                              ByVal parcdTpProcesso As Short, _
                                              ByVal parcdTpModalidade As Short, _
                                              ByVal parNrModalidade As Integer, _
                                              ByVal parCodigoRoteiro As Short, _
                                              ByVal parNumeroOrdemTramite As Short, _
                                              ByVal parTpEmpenho As Enum_TpEmpenho, _
                                              ByVal parAnoEmpenho As Short, _
                                              ByVal parNrEmpenho As Integer, _
                                              ByVal parId_Instrumento_Contratual As Integer, _
                                              ByVal parId_Termo_Aditivo As Integer) As Boolean


        Try
            Dim rSnapshot As DAORecordset
            Dim rsModalidade As DAORecordset

            funVerificaTramiteProcessoJaGravado = False

            ' Step 0 is reported as already recorded, so a caller does not try to insert a row for
            ' it.
            If parNumeroOrdemTramite = 0 Then
                funVerificaTramiteProcessoJaGravado = True
                Exit Function
            End If

            Dim rtnTramiteProcesso As Integer = 0

            ' The parameters are ByVal, so the modality read here changes only the local copies
            ' used in the query below. If ProcessoLicitatorio has no row, the zeros stay.
            If parNrModalidade = 0 And parCodigoRoteiro <> 1 Then

                glbSQL = "Select nrModalidade, cdTipoModalidade FROM ProcessoLicitatorio "
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsModalidade) Then
                    Exit Function
                End If

                If Not rsModalidade.EOF Then
                    parNrModalidade = rsModalidade!nrModalidade.Value
                    parcdTpModalidade = rsModalidade!cdTipoModalidade.Value
                End If
                rsModalidade.Close()
            End If

            'Verifica o ponteiro em TramiteProcesso
            glbSQL = "Select ID FROM TramiteProcesso "
            glbSQL = glbSQL & " Where dtAno = " & pardtAnoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And cdTpProcesso = " & parcdTpProcesso
            glbSQL = glbSQL & " And cdTpModalidade = " & parcdTpModalidade
            glbSQL = glbSQL & " And nrModalidade = " & parNrModalidade
            glbSQL = glbSQL & " And CODIGO_ROTEIRO = " & parCodigoRoteiro
            glbSQL = glbSQL & " And nrOrdemTramite = " & parNumeroOrdemTramite

            If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                glbSQL = glbSQL & " And Tipo_Empenho = " & parTpEmpenho
                glbSQL = glbSQL & " And Ano_Empenho = " & parAnoEmpenho
                glbSQL = glbSQL & " And Numero_Empenho = " & parNrEmpenho
            End If

            If parId_Instrumento_Contratual > 0 Then
                glbSQL = glbSQL & " And Id_Instrumento_Contratual = " & parId_Instrumento_Contratual
            End If

            If parId_Termo_Aditivo > 0 Then
                glbSQL = glbSQL & " And Id_Termo_Aditivo = " & parId_Termo_Aditivo
            End If


            ' A failed lookup returns False, as though no row existed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rSnapshot) Then
                Exit Function
            End If

            ' Only the first matching ID is kept; further matching rows keep their approvals.
            If Not rSnapshot.EOF Then

                rtnTramiteProcesso = rSnapshot!ID.Value

                'Já existe o T.P.
                funVerificaTramiteProcessoJaGravado = True

            End If
            rSnapshot.Close()

            ' rtnTramiteProcesso stays 0 when no row was found, so nothing is deleted in that
            ' case.
            If rtnTramiteProcesso > 0 Then

                'Para que acompanause a alteração realiza primeiro a exclusão
                glbSQL = ""
                ' Removing the approvals means any change to a recorded step invalidates approvals
                ' already given. The TramiteProcesso row itself is kept.
                glbSQL = glbSQL & " DELETE FROM AprovaTramite "
                glbSQL = glbSQL & " WHERE ID_TramiteProcesso = " & rtnTramiteProcesso

                ' The rollback result is not reflected in the return value, which stays True
                ' because the row exists.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    supRollback()
                End If


            End If

        Catch ex As Exception
            funVerificaTramiteProcessoJaGravado = False
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Inserts one TramiteProcesso row for the process step and returns True on success; step 0
    ''' returns True without inserting. It does not look for an existing row first;
    ''' funVerificaTramiteProcessoJaGravado reports whether one exists. A failed insert calls
    ''' supRollback and returns False, and an exception shows a message and returns False.
    ''' </summary>
    Function funGravaTramiteProcesso(ByVal pardtAnoProcesso As Short, _
                                       ByVal parNrProcesso As Integer, _
                                       ByVal parcdTpProcesso As Short, _
                                       ByVal parcdTpModalidade As Short, _
                                       ByVal parNrModalidade As Integer, _
                                       ByVal parRegistroPreco As Boolean, _
                                       ByVal parCodigoRoteiro As Short, _
                                       ByVal parNumeroOrdemTramite As Short, _
                                       ByVal parTpEmpenho As Short, _
                                       ByVal parAnoEmpenho As Short, _
                                       ByVal parNrEmpenho As Integer, _
                                       ByVal parID_Instrumento_Contratual As Integer, _
                                       ByVal parID_Termo_Aditivo As Integer) As Boolean

        Dim adoRec As DAORecordset

        Try

            ' False is the default, so a failed modality lookup also returns False.
            funGravaTramiteProcesso = False

            'Se o trâmite não tem ordem, então não gravar
            If parNumeroOrdemTramite = 0 Then
                ' Step 0 is accepted without writing anything.
                funGravaTramiteProcesso = True
                Exit Function
            End If

            ' A zero modality outside roteiro 1 is replaced by the licitation's own modality
            ' number and type before inserting, so the row carries the real modality key.
            If parNrModalidade = 0 And parCodigoRoteiro <> 1 Then

                glbSQL = "Select nrModalidade, cdTipoModalidade FROM ProcessoLicitatorio "
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, adoRec) Then
                    Exit Function
                End If

                If Not adoRec.EOF Then
                    parNrModalidade = adoRec!nrModalidade.Value
                    parcdTpModalidade = adoRec!cdTipoModalidade.Value
                End If
                adoRec.Close()
            End If

            'Insere no TramiteProcesso
            glbSQL = "INSERT INTO TramiteProcesso ("
            ' The optional column names appended below must stay in the same order, and under the
            ' same conditions, as the values appended after VALUES; otherwise values land in the
            ' wrong columns.
            glbSQL = glbSQL & "dtAno "
            glbSQL = glbSQL & ",nrProcesso "
            glbSQL = glbSQL & ",cdTpProcesso "
            glbSQL = glbSQL & ",cdTpModalidade "
            glbSQL = glbSQL & ",nrModalidade "
            glbSQL = glbSQL & ",CODIGO_ROTEIRO "
            glbSQL = glbSQL & ",nrOrdemTramite "
            glbSQL = glbSQL & ",idtpProcesso "

            ' parTpEmpenho is a Short here and is compared with the enum's underlying value. A
            ' value of 0 leaves the three empenho columns out of the insert.
            If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                glbSQL = glbSQL & ",TIPO_EMPENHO "
                glbSQL = glbSQL & ",ANO_EMPENHO "
                glbSQL = glbSQL & ",NUMERO_EMPENHO "
            End If

            ' The contract and amendment columns are included only for positive IDs, so they keep
            ' the table default when not supplied.
            If parID_Instrumento_Contratual > 0 Then
                glbSQL = glbSQL & ",ID_INSTRUMENTO_CONTRATUAL "
            End If

            If parID_Termo_Aditivo > 0 Then
                glbSQL = glbSQL & ",ID_TERMO_ADITIVO "
            End If

            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & "VALUES "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & pardtAnoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & parcdTpProcesso
            glbSQL = glbSQL & ", " & parcdTpModalidade
            glbSQL = glbSQL & ", " & parNrModalidade
            glbSQL = glbSQL & "," & parCodigoRoteiro
            glbSQL = glbSQL & ", " & parNumeroOrdemTramite
            ' idtpProcesso is computed by clsTramiteProcessoService.RetornaIdTipoProcesso from the
            ' process type, the modality type and the registro de preço flag.
            glbSQL = glbSQL & String.Format(", {0}", clsTramiteProcessoService.RetornaIdTipoProcesso(parcdTpProcesso, parcdTpModalidade, parRegistroPreco))

            If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                glbSQL = glbSQL & "," & parTpEmpenho
                glbSQL = glbSQL & "," & parAnoEmpenho
                glbSQL = glbSQL & "," & parNrEmpenho
            End If

            If parID_Instrumento_Contratual > 0 Then
                glbSQL = glbSQL & "," & parID_Instrumento_Contratual
            End If

            If parID_Termo_Aditivo > 0 Then
                glbSQL = glbSQL & "," & parID_Termo_Aditivo
            End If

            glbSQL = glbSQL & ")"

            ' A failed insert rolls back the caller's transaction and leaves the result False.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                Exit Function
            Else
                funGravaTramiteProcesso = True
            End If

        Catch ex As Exception
            funGravaTramiteProcesso = False
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether a process may move on to step parNumeroOrdemTramite. It returns True when no
    ''' required approval is pending. It returns False when one is pending (AprovaTramite then lists
    ''' who is missing), when the process has no órgão, or when a query fails. It checks the most
    ''' recent earlier step recorded in TramiteProcesso for the process's órgãos, climbing to parent
    ''' órgãos when there is no configuration. It then makes a second pass over configured steps up
    ''' to ten below the target. There is no Catch, so exceptions reach the caller.
    ''' </summary>
    Function funVerificaTramitePendente(ByVal pardtAnoProcesso As Short, _
                                       ByVal parNrProcesso As Integer, _
                                       ByVal parcdTpProcesso As Short, _
                                       ByVal parcdTpModalidade As Short, _
                                       ByVal parCodigoRoteiro As Short, _
                                       ByVal parNumeroOrdemTramite As Short, _
                                       ByVal parcdOrgao As Integer, _
                                       ByVal parTpEmpenho As Enum_TpEmpenho, _
                                       ByVal parAnoEmpenho As Short, _
                                       ByVal parNrEmpenho As Integer, _
                                       ByVal parID_Instrumento_Contratual As Integer, _
                                       Optional ByVal pExibirMensagem As Boolean = True) As Boolean

        Dim Rst As DAORecordset
        Dim RstPesquisa As DAORecordset
        Dim snpOrgaoTramiteUsuario As DAORecordset
        Dim RstOrgao As DAORecordset
        Dim RstOrgao_Nivel1 As DAORecordset
        Dim RstOrgao_Nivel2 As DAORecordset

        ' False is the default, so each early Exit Function after a failed query reports the step
        ' as blocked.
        funVerificaTramitePendente = False

        'Se no tramite não tem ordem, então não varre
        If parNumeroOrdemTramite = 0 Then
            ' Step 0 has no approval flow, so it is never pending.
            funVerificaTramitePendente = True
            Exit Function
        End If

        ' flgAchei is used only by the step-50 branch.
        Dim flgAchei As Boolean = False
        Dim AnoOrgao As Short

        ' Orgao rows are keyed by year. When an empenho year is given, it is used instead of the
        ' process year for level lookups.
        If parAnoEmpenho > 0 Then
            AnoOrgao = parAnoEmpenho
        Else
            AnoOrgao = pardtAnoProcesso
        End If

        ' Reset so the first pass uses exact step numbers in AprovaTramite and
        ' funProcuraNivelOrgao.
        locVarreTramitesAnteriores = False

        ' Step 50 is checked against the linked pesquisa instead of the process itself. The
        ' process number is replaced by the first nrPesquisa found, the roteiro is set to 1, and
        ' the type and modality are set to 0. A process without a pesquisa is not pending.
        If parNumeroOrdemTramite = 50 Then
            'Captura o Processo de Pesquisa
            glbSQL = "Select nrPesquisa FROM ProcessoPesquisa "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, RstPesquisa) Then
                Exit Function
            End If
            With RstPesquisa
                Try
                    If Not .EOF Then
                        flgAchei = True
                        .MoveFirst()
                    End If
                    If flgAchei Then
                        Do While Not .EOF
                            ' The Do loop copies the first pesquisa and exits at once, so later
                            ' pesquisas are ignored.
                            parNrProcesso = !nrPesquisa.Value
                            parCodigoRoteiro = 1 'Pesquisa
                            parcdTpModalidade = 0
                            parcdTpProcesso = 0
                            Exit Do
                        Loop
                    Else
                        funVerificaTramitePendente = True
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

        ' Homologation status is looked up only outside roteiro 1. When True, funBuscaOrgaos takes
        ' the licitation's órgãos instead of OrgaoProcesso.
        Dim blnHomologado As Boolean = False
        If parCodigoRoteiro <> 1 Then
            blnHomologado = clsProcessoLicitatorio.ProcessoLicitatorioHomologadoByNum(pardtAnoProcesso, parNrProcesso)
        End If

        'Captura a lista de Órgãos
        If parcdOrgao = -1 Then
            ' A parcdOrgao of -1 means all of the process's órgãos. Any other value restricts the
            ' check to that single órgão, e.g. 12 gives "(12)".
            locOrgaosProcesso = funBuscaOrgaos(parCodigoRoteiro, _
                                              pardtAnoProcesso, _
                                              parNrProcesso, _
                                              parTpEmpenho, _
                                              parAnoEmpenho, _
                                              parNrEmpenho, _
                                              parID_Instrumento_Contratual, _
                                              blnHomologado)
        Else
            locOrgaosProcesso = "(" & parcdOrgao & ")"
        End If

        ' funBuscaOrgaos gives "" (or Nothing after an error, which compares equal) when no órgão
        ' is found, and the check then fails with a message.
        If locOrgaosProcesso = "" Then
            supSMsgBox("Processo sem Órgão definido.", vbExclamation)
            funVerificaTramitePendente = False
            Exit Function
        End If

        'Inicializa as variável de controle
        locTotalAprovadores = 0
        ' locNrOrdemTramite keeps the target step for funProcuraNivelOrgao's range in the second
        ' pass.
        locNrOrdemTramite = parNumeroOrdemTramite

        'Verifica últimos trâmites fiquem para próximos testes
        glbSQL = "Select TOP 1 * FROM TramiteProcesso "
        ' Finds the highest step below the target that has a TramiteProcesso row for this process;
        ' that earlier step is the one whose approvals are checked. Example: rows at steps 10, 20
        ' and 40 with a target of 60 select 40. With an empenho, only rows with the same empenho
        ' year and number qualify.
        glbSQL = glbSQL & " Where dtAno = " & pardtAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And cdTpProcesso = " & parcdTpProcesso
        glbSQL = glbSQL & " And cdTpModalidade = " & parcdTpModalidade
        glbSQL = glbSQL & " And nrOrdemTramite < " & parNumeroOrdemTramite

        If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
            glbSQL = glbSQL & String.Format(" And ANO_EMPENHO = {0}", parAnoEmpenho)
            glbSQL = glbSQL & String.Format(" And NUMERO_EMPENHO = {0}", parNrEmpenho)
        End If

        glbSQL = glbSQL & " ORDER BY nrOrdemTramite DESC "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, Rst) Then
            Exit Function
        End If

        ' Exit Function inside the Try blocks below still runs their Finally clauses, so each
        ' recordset is closed on every exit path.
        With Rst

            Try
                ' With no earlier step recorded there is nothing to check, and control falls
                ' through to return True.
                If Not .EOF Then

                    ' Configuration in force today for the earlier step and the process's órgãos,
                    ' keeping one version per órgão as the other queries in this module do.
                    glbSQL = "Select * FROM OrgaoTramiteUsuario u"
                    glbSQL = glbSQL & " WHERE u.cdOrgaoReduzido In " & locOrgaosProcesso
                    glbSQL = glbSQL & "  And u.cdRoteiro = " & parCodigoRoteiro
                    glbSQL = glbSQL & "  And u.nrOrdemTramite = " & Rst!nrOrdemTramite.Value

                    glbSQL = glbSQL & "  And u.dtVigencia = (Select TOP 1 dtVigencia"
                    glbSQL = glbSQL & "                      FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                      WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                        And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                        And nrOrdemTramite = U.nrOrdemTramite"
                    glbSQL = glbSQL & "                        And dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
                    glbSQL = glbSQL & "                      ORDER BY dtVigencia DESC, nrSequencia DESC)"

                    glbSQL = glbSQL & "  And u.nrSequencia = (Select TOP 1 nrSequencia"
                    glbSQL = glbSQL & "                       FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                         And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                         And nrOrdemTramite = U.nrOrdemTramite"
                    glbSQL = glbSQL & "                        And dtVigencia <= #" & VB6Methods.Format6(Today, "yyyy-mm-dd", 0, 0) & "#"
                    glbSQL = glbSQL & "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpOrgaoTramiteUsuario) Then
                        Exit Function
                    End If

                    Try
                        ' Only the first row's flag is tested. If it does not require approval,
                        ' the step is not pending; otherwise locTotalAprovadores takes the row
                        ' count.
                        If Not snpOrgaoTramiteUsuario.EOF Then
                            'Verifica se o Trâmite está parametrizado pelo menos para um Órgão Provisório
                            If snpOrgaoTramiteUsuario!inExigeAprovacao.Value = 0 Then
                                funVerificaTramitePendente = True
                                Exit Function
                            Else
                                locTotalAprovadores = snpOrgaoTramiteUsuario.RecordCount
                            End If
                        End If

                        'Se não existir não é necessário buscar aprovadores, pois foi desabilitado para o
                        'os Órgãos Provisórios e deve-se buscar o Aprovador do órgão superior
                        If locTotalAprovadores = 0 Then

                            'Segunda Tentativa realiza a Busca de acordo com o nível de Órgão
                            glbSQL = "Select nrnivel FROM Orgao "
                            ' No configuration for the órgão itself, so its level in Orgao decides
                            ' how far to climb. A level-3 órgão tries its level-2 parent, then its
                            ' level-1 ancestor; a level-2 órgão tries level 1. Each
                            ' funProcuraNivelOrgao call replaces locOrgaosProcesso with the
                            ' parent's codes and returns how many of its configuration rows
                            ' require approval. Only the level of the first Orgao row is read.
                            glbSQL = glbSQL & " WHERE cdOrgaoReduzido In " & locOrgaosProcesso
                            glbSQL = glbSQL & " And dtAno = " & AnoOrgao
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, RstOrgao) Then
                                Exit Function
                            End If

                            With RstOrgao
                                Try
                                    If Not .EOF Then
                                        'Para Níveis 3
                                        If RstOrgao!NrNivel.Value = 3 Then
                                            'Chama a primeira vez a função com nível 2, buscando o
                                            'órgão antecessor (reduzido) se neste órgão não existir parametrização,
                                            'então não existe 'locOrgaosProcesso' com valor, e vai
                                            'para próxima etapa
                                            locTotalAprovadores = funProcuraNivelOrgao(2, AnoOrgao, _
                                                                                        locOrgaosProcesso, _
                                                                                        parCodigoRoteiro, _
                                                                                        Rst!nrOrdemTramite.Value)

                                            'Chama função buscando o órgão de nível 1 para o mesmo processo
                                            'e neste caso é forçada a variável 'locOrgaosProcesso' a buscar
                                            'o novo row com parametrização
                                            If locTotalAprovadores = 0 Then

                                                locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                       locOrgaosProcesso, _
                                                                                       parCodigoRoteiro, _
                                                                                       Rst!nrOrdemTramite.Value)

                                                'Se encontrou o Aprovador abaixo pula para o próximo passo
                                                If locTotalAprovadores <> 0 Then
                                                    ' When level-1 approvers were found, AprovaTramite
                                                    ' is run; a False result ends the check as pending.
                                                    If Not AprovaTramite(pardtAnoProcesso, _
                                                                         parNrProcesso, _
                                                                         parcdTpProcesso, _
                                                                         parcdTpModalidade, _
                                                                         parCodigoRoteiro, _
                                                                         snpOrgaoTramiteUsuario, _
                                                                         parTpEmpenho, _
                                                                         parAnoEmpenho, _
                                                                         parNrEmpenho, _
                                                                         parID_Instrumento_Contratual, _
                                                                         pExibirMensagem) Then
                                                        Exit Function
                                                    End If
                                                End If
                                            Else
                                                If Not AprovaTramite(pardtAnoProcesso, _
                                                                         parNrProcesso, _
                                                                         parcdTpProcesso, _
                                                                         parcdTpModalidade, _
                                                                         parCodigoRoteiro, _
                                                                         snpOrgaoTramiteUsuario, _
                                                                         parTpEmpenho, _
                                                                         parAnoEmpenho, _
                                                                         parNrEmpenho, _
                                                                         parID_Instrumento_Contratual, _
                                                                         pExibirMensagem) Then
                                                    Exit Function
                                                End If
                                            End If
                                        Else
                                            'Para nível 2
                                            If RstOrgao!NrNivel.Value = 2 Then

                                                ' For a level-2 órgão, the level-1 search only
                                                ' updates locTotalAprovadores and locOrgaosProcesso;
                                                ' no approval is tested at this point.
                                                locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                        locOrgaosProcesso, _
                                                                                        parCodigoRoteiro, _
                                                                                        Rst!nrOrdemTramite.Value)


                                            End If
                                        End If
                                    End If
                                Finally
                                    RstOrgao.Close()
                                End Try
                            End With

                        Else

                            ' The órgão has configured approvers for the earlier step, so
                            ' AprovaTramite tests them starting from the first row.
                            If Not AprovaTramite(pardtAnoProcesso, _
                                            parNrProcesso, _
                                            parcdTpProcesso, _
                                            parcdTpModalidade, _
                                            parCodigoRoteiro, _
                                            snpOrgaoTramiteUsuario, _
                                            parTpEmpenho, _
                                            parAnoEmpenho, _
                                            parNrEmpenho, _
                                            parID_Instrumento_Contratual, _
                                            pExibirMensagem) Then
                                Exit Function
                            End If

                        End If
                    Finally
                        ' The first-pass recordset is closed here, because the same variable is
                        ' reopened for the second pass.
                        snpOrgaoTramiteUsuario.Close()
                    End Try


                    'Se não existir não é necessário buscar aprovadores, pois foi desabilitado para o
                    'os Órgãos Provisórios e deve-se buscar o Aprovador do órgão superior
                    If locTotalAprovadores = 0 AndAlso parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                        ' When no approvers were found at any level for an empenho step, the step
                        ' is treated as not pending and the second pass is skipped.
                        funVerificaTramitePendente = True
                        Exit Function
                    End If

                    'Partindo do princípio que o trâmite não tenha sido autorizado, inicia nova
                    'varredura com TODOS os autorizadores de TODOS os Órgãos cujo u.inexigeaprovacao = 0

                    'Reescreve a variável, pois o Sistema deve varrer inicialmente todos
                    'os Orgãos provisórios
                    locVarreTramitesAnteriores = True
                    ' Second pass. With locVarreTramitesAnteriores now True, AprovaTramite tests
                    ' one row per call and funProcuraNivelOrgao searches a step range. The órgão
                    ' list is rebuilt with the homologado flag False, so funBuscaOrgaos uses
                    ' OrgaoProcesso where it would have used the licitation's órgãos. This also
                    ' undoes any parent substitution made in the first pass.
                    If parcdOrgao = -1 Then
                        locOrgaosProcesso = funBuscaOrgaos(parCodigoRoteiro, _
                                                            pardtAnoProcesso, _
                                                            parNrProcesso, _
                                                            parTpEmpenho, _
                                                            parAnoEmpenho, _
                                                            parNrEmpenho, _
                                                            parID_Instrumento_Contratual, _
                                                            False)
                    Else
                        ' A single given órgão is reset as well, undoing any replacement made by
                        ' funProcuraNivelOrgao.
                        locOrgaosProcesso = "(" & parcdOrgao & ")"
                    End If

                    'Verifica se para os Órgãos Provisórios o trâmite já foi concluído

                    'Monta a variável com os Órgãos Provisórios e Permanentes
                    glbSQL = "Select * FROM OrgaoTramiteUsuario u"
                    glbSQL = glbSQL & " WHERE u.cdOrgaoReduzido In " & locOrgaosProcesso
                    glbSQL = glbSQL & " And u.cdRoteiro = " & parCodigoRoteiro
                    ' The step range runs from the earlier step to ten below the target: earlier
                    ' step 40 and target 60 give BETWEEN 40 AND 50. When the earlier step is
                    ' within ten of the target, e.g. 55 and 60, the bounds become 55 and 50,
                    ' BETWEEN matches nothing, and the no-rows branch below runs.
                    glbSQL = glbSQL & " And u.nrOrdemTramite BETWEEN  " & Rst!nrOrdemTramite.Value & " And " & parNumeroOrdemTramite - 10

                    'Inclui a necessidade de existir trâmite
                    glbSQL = glbSQL & " And u.nrOrdemTramite In (Select nrOrdemTramite"
                    glbSQL = glbSQL & "                          FROM TramiteProcesso"
                    ' Only steps that have a TramiteProcesso row for this process are considered,
                    ' so steps of the roteiro that were never recorded are not demanded.
                    glbSQL = glbSQL & "                          WHERE dtAno = " & pardtAnoProcesso
                    glbSQL = glbSQL & "                            And nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & "                            And cdTpProcesso = " & parcdTpProcesso
                    glbSQL = glbSQL & "                            And cdTpModalidade = " & parcdTpModalidade & ")"

                    ' Only rows flagged -1 are kept here, whereas the first pass tested the flag
                    ' against 0. A value other than 0 or -1 would count as requiring approval
                    ' there but not here.
                    glbSQL = glbSQL & "  And u.inExigeAprovacao = -1"
                    glbSQL = glbSQL & "  And u.dtVigencia = (Select TOP 1 dtVigencia"
                    glbSQL = glbSQL & "                      FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                      WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                        And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                        And nrOrdemTramite = U.nrOrdemTramite"
                    ' supRetornaDataSQL formats today's date for the database here, in place of
                    ' the # literal used in the first pass.
                    glbSQL = glbSQL & "                        And DtVigencia <= " & supRetornaDataSQL(Today())
                    glbSQL = glbSQL & "                      ORDER BY dtVigencia DESC, nrSequencia DESC)"
                    glbSQL = glbSQL & "  And u.nrSequencia = (Select TOP 1 nrSequencia"
                    glbSQL = glbSQL & "                       FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                         And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                         And nrOrdemTramite = U.nrOrdemTramite"
                    glbSQL = glbSQL & "                         And DtVigencia <= " & supRetornaDataSQL(Today())
                    glbSQL = glbSQL & "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"

                    ' A failed query ends the check as pending, after the outer Finally closes
                    ' Rst.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpOrgaoTramiteUsuario) Then
                        Exit Function
                    End If

                    Try
                        If Not snpOrgaoTramiteUsuario.EOF Then

                            ' Each configuration row of the range is passed to AprovaTramite in
                            ' turn. Because locVarreTramitesAnteriores is True, each call tests
                            ' only the current row, and the first pending one ends the check with
                            ' False.
                            Do While Not snpOrgaoTramiteUsuario.EOF

                                If Not snpOrgaoTramiteUsuario.EOF Then
                                    ' RecordCount of a non-empty recordset replaces any count left
                                    ' from the first pass.
                                    locTotalAprovadores = snpOrgaoTramiteUsuario.RecordCount
                                End If

                                'Se não existir não é necessário buscar aprovadores, pois foi desabilitado para o
                                'os Órgãos Provisórios e deve-se buscar o Aprovador do órgão superior
                                If locTotalAprovadores = 0 Then

                                    'Segunda Tentativa realiza a Busca de acordo com o nível de Órgão
                                    glbSQL = "Select nrnivel FROM Orgao "
                                    glbSQL = glbSQL & " WHERE cdOrgaoReduzido In " & locOrgaosProcesso
                                    glbSQL = glbSQL & "   And dtAno = " & AnoOrgao
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, RstOrgao_Nivel1) Then
                                        Exit Function
                                    End If
                                    With RstOrgao_Nivel1
                                        Try
                                            If RstOrgao_Nivel1!NrNivel.Value = 3 Then
                                                'Chama a primeira vez a função com nível 2, buscando o antecessor (reduzido)
                                                'se neste órgão não existir parametrização, então não existe 'locOrgaosProcesso'
                                                'com valor, e vai para próxima etapa
                                                locTotalAprovadores = funProcuraNivelOrgao(2, AnoOrgao, _
                                                                                            locOrgaosProcesso, _
                                                                                            parCodigoRoteiro, _
                                                                                            Rst!nrOrdemTramite.Value)
                                                'Chama FIG buscando o órgão de nível 1 para o mesmo processo, neste caso
                                                'é forçada a variável 'locOrgaosProcesso' a buscar o novo row com parametrização
                                                If locTotalAprovadores = 0 Then

                                                    locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                           locOrgaosProcesso, _
                                                                                           parCodigoRoteiro, _
                                                                                           Rst!nrOrdemTramite.Value)

                                                    'Se encontrou o Aprovador mesmo no caso do nível 3 abaixo pula para o próximo passo
                                                    If locTotalAprovadores <> 0 Then

                                                        If Not AprovaTramite(pardtAnoProcesso, _
                                                                                parNrProcesso, _
                                                                                parcdTpProcesso, _
                                                                                parcdTpModalidade, _
                                                                                parCodigoRoteiro, _
                                                                                snpOrgaoTramiteUsuario, _
                                                                                parTpEmpenho, _
                                                                                parAnoEmpenho, _
                                                                                parNrEmpenho, _
                                                                                parID_Instrumento_Contratual, _
                                                                                pExibirMensagem) Then
                                                            Exit Function
                                                        End If
                                                    End If


                                                Else

                                                    If Not AprovaTramite(pardtAnoProcesso, _
                                                                                parNrProcesso, _
                                                                                parcdTpProcesso, _
                                                                                parcdTpModalidade, _
                                                                                parCodigoRoteiro, _
                                                                                snpOrgaoTramiteUsuario, _
                                                                                parTpEmpenho, _
                                                                                parAnoEmpenho, _
                                                                                parNrEmpenho, _
                                                                                parID_Instrumento_Contratual, _
                                                                                pExibirMensagem) Then
                                                        Exit Function
                                                    End If
                                                End If
                                            Else
                                                If RstOrgao_Nivel1!NrNivel.Value = 2 Then

                                                    locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                            locOrgaosProcesso, _
                                                                                            parCodigoRoteiro, _
                                                                                            Rst!nrOrdemTramite.Value)

                                                End If
                                            End If
                                        Finally
                                            RstOrgao_Nivel1.Close()
                                        End Try

                                    End With

                                Else

                                    ' AprovaTramite receives this recordset at its current row and
                                    ' leaves the position unchanged in this pass.
                                    If Not AprovaTramite(pardtAnoProcesso, _
                                              parNrProcesso, _
                                              parcdTpProcesso, _
                                              parcdTpModalidade, _
                                              parCodigoRoteiro, _
                                              snpOrgaoTramiteUsuario, _
                                              parTpEmpenho, _
                                              parAnoEmpenho, _
                                              parNrEmpenho, _
                                              parID_Instrumento_Contratual, _
                                              pExibirMensagem) Then
                                        Exit Function
                                    End If

                                End If

                                ' Advances the recordset here, because AprovaTramite does not move
                                ' it while locVarreTramitesAnteriores is True.
                                snpOrgaoTramiteUsuario.MoveNext()
                            Loop

                        Else


                            'Segunda Tentativa realiza a Busca de acordo com o nível de Órgão
                            glbSQL = "Select nrnivel FROM Orgao "
                            ' No configured step in the range, so the check falls back to the
                            ' parent órgãos by level, as in the first pass. Here a level-2 órgão
                            ' also goes through AprovaTramite after the level-1 search.
                            glbSQL = glbSQL & " WHERE cdOrgaoReduzido In " & locOrgaosProcesso
                            glbSQL = glbSQL & "   And dtAno = " & AnoOrgao
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, RstOrgao_Nivel2) Then
                                Exit Function
                            End If

                            With RstOrgao_Nivel2
                                Try
                                    If Not .EOF Then
                                        If RstOrgao_Nivel2!NrNivel.Value = 3 Then
                                            'Chama a primeira vez a função com nível 2 buscando o antecessor (reduzido) se neste
                                            'órgão não existir parametrização, então não existe 'locOrgaosProcesso' com valor
                                            'então vai para próxima etapa
                                            locTotalAprovadores = funProcuraNivelOrgao(2, AnoOrgao, _
                                                                                        locOrgaosProcesso, _
                                                                                        parCodigoRoteiro, _
                                                                                        Rst!nrOrdemTramite.Value)
                                            'Chama fig buscando o órgão de nível 1 para o mesmo processo neste caso
                                            'é forçada a variável 'locOrgaosProcesso' a buscar o novo row com parametrização
                                            If locTotalAprovadores = 0 Then

                                                locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                       locOrgaosProcesso, _
                                                                                       parCodigoRoteiro, _
                                                                                       Rst!nrOrdemTramite.Value)

                                                'Se encontrou o Aprovador mesmo no caso do nível 3 abaixo pula para o próximo passo
                                                If locTotalAprovadores <> 0 Then

                                                    If Not AprovaTramite(pardtAnoProcesso, _
                                                                            parNrProcesso, _
                                                                            parcdTpProcesso, _
                                                                            parcdTpModalidade, _
                                                                            parCodigoRoteiro, _
                                                                            snpOrgaoTramiteUsuario, _
                                                                            parTpEmpenho, _
                                                                            parAnoEmpenho, _
                                                                            parNrEmpenho, _
                                                                            parID_Instrumento_Contratual, _
                                                                            pExibirMensagem) Then
                                                        Exit Function
                                                    End If

                                                End If

                                            Else

                                                If Not AprovaTramite(pardtAnoProcesso, _
                                                                        parNrProcesso, _
                                                                        parcdTpProcesso, _
                                                                        parcdTpModalidade, _
                                                                        parCodigoRoteiro, _
                                                                        snpOrgaoTramiteUsuario, _
                                                                        parTpEmpenho, _
                                                                        parAnoEmpenho, _
                                                                        parNrEmpenho, _
                                                                        parID_Instrumento_Contratual, _
                                                                        pExibirMensagem) Then
                                                    Exit Function
                                                End If

                                            End If
                                        Else
                                            If RstOrgao_Nivel2!NrNivel.Value = 2 Then
                                                locTotalAprovadores = funProcuraNivelOrgao(1, AnoOrgao, _
                                                                                        locOrgaosProcesso, _
                                                                                        parCodigoRoteiro, _
                                                                                        Rst!nrOrdemTramite.Value)

                                                ' The level-2 case calls AprovaTramite whatever the
                                                ' level-1 search returned.
                                                If Not AprovaTramite(pardtAnoProcesso, _
                                                              parNrProcesso, _
                                                              parcdTpProcesso, _
                                                              parcdTpModalidade, _
                                                              parCodigoRoteiro, _
                                                              snpOrgaoTramiteUsuario, _
                                                              parTpEmpenho, _
                                                              parAnoEmpenho, _
                                                              parNrEmpenho, _
                                                              parID_Instrumento_Contratual, _
                                                              pExibirMensagem) Then
                                                    Exit Function
                                                End If


                                            End If
                                        End If
                                    End If
                                Finally
                                    ' Closed before the second-pass recordset, which the enclosing
                                    ' Finally closes next.
                                    RstOrgao_Nivel2.Close()
                                End Try

                            End With

                        End If
                    Finally
                        snpOrgaoTramiteUsuario.Close()
                    End Try

                End If
            Finally
                Rst.Close()
            End Try

            ' Reached when no AprovaTramite call reported a missing approval, including when no
            ' earlier step exists.
            funVerificaTramitePendente = True

        End With

    End Function

    ''' <summary>
    ''' Checks the configuration rows of pSnpOrgaoTramiteUsuario, starting at the current position,
    ''' against the latest AprovaTramite entry made by each approver or a substitute. It returns
    ''' True when the step may proceed and False when an approval is missing or an exception occurs.
    ''' Having no As clause, the Function returns Object holding a Boolean. A missing approval
    ''' builds a description of the process, lists the approvers without a valid approval for the
    ''' órgãos in locOrgaosProcesso, and shows them when pExibirMensagem is True. For a type-1
    ''' contract in roteiro 4, outside the second pass, rows are examined until the end and an
    ''' approval on any row is enough.
    ''' </summary>
    Private Function AprovaTramite(ByVal pardtAnoProcesso As Short,
                               ByVal parNrProcesso As Integer,
                               ByVal parcdTpProcesso As Short,
                               ByVal parcdTpModalidade As Short,
                               ByVal parCodigoRoteiro As Short,
                               ByVal pSnpOrgaoTramiteUsuario As DAORecordset,
                               ByVal parTpEmpenho As Enum_TpEmpenho,
                               ByVal parAnoEmpenho As Short,
                               ByVal parNrEmpenho As Integer,
                               ByVal parID_Instrumento_Contratual As Integer,
                               ByVal pExibirMensagem As Boolean)

        ' Starts False. It is set per row by the approval lookup, and a row whose latest situation
        ' is not 'A', 'D' or 'P' keeps the previous row's value.
        Dim rtnAprovaTramite As Boolean
        Dim strNomeProposta As String = String.Empty
        Dim strNomeAprovador As String = String.Empty

        'Exibe uma mensagem
        Dim cContainer As New SULibrary.clsContainer

        ' blnContrato marks a type-1 instrument in roteiro 4, and intPosicaoNoAdic counts rows
        ' found approved. The instrument type, year and number are used only in the message text.
        Dim blnContrato As Boolean = False
        Dim intPosicaoNoAdic As Short = 0
        Dim cdTpInstrumento As Short = 0
        Dim cdAnoInstrumento As Short = 0
        Dim nrInstrumento As Integer = 0

        ' Configura a quantidade máxima de caracteres, incluindo os espaços
        Const nrQtdMaxCaracteres As Short = 30

        'Coluna para Armazenar o Órgão
        Dim strc_nome_campo_Orgao = String.Format("Órgão{0}", Space(nrQtdMaxCaracteres))

        Dim strc_nome_campo_codigo = "Usuário"

        Try

            Dim flgAchei As Boolean
            Dim strNomeOrgaoAprovador As String

            ' The container's field names are also the keys passed to FieldByName when rows are
            ' inserted, so the padded Órgão name must be reused exactly as built.
            cContainer.AddField(strc_nome_campo_Orgao, SULibrary.enuContainerDataType.ecountChar)
            cContainer.AddField(strc_nome_campo_codigo, SULibrary.enuContainerDataType.ecountChar)

            ' Loads the instrument's type, year and number. If the ID is not found they stay 0, so
            ' blnContrato stays False and no type label is chosen.
            If parID_Instrumento_Contratual > 0 Then

                Using qContrato As New clsQuery

                    qContrato.Append("SELECT tpInstrumentoContratual")
                    qContrato.Append("     , dtAnoInstrumentoContratual")
                    qContrato.Append("     , nrInstrumentoContratual")
                    qContrato.Append("  FROM INSTRUMENTOCONTRATUAL")
                    qContrato.Append(" WHERE ID = {0}", parID_Instrumento_Contratual)

                    qContrato.Open()

                    If qContrato.HasRecords Then
                        cdTpInstrumento = qContrato.Field("tpInstrumentoContratual").AsShort
                        cdAnoInstrumento = qContrato.Field("dtAnoInstrumentoContratual").AsShort
                        nrInstrumento = qContrato.Field("nrInstrumentoContratual").AsInteger
                    End If
                End Using

                'Contrato no roteiro de contratos
                If cdTpInstrumento = 1 And parCodigoRoteiro = 4 Then
                    ' Contract mode changes the loop below: a pending row does not stop it, and
                    ' the missing-approver list is read for step 150 instead of the row's own
                    ' step.
                    blnContrato = True
                End If
            End If

            strNomeOrgaoAprovador = ""

            ' Walks the configuration rows from the recordset's current position. In the second
            ' pass of funVerificaTramitePendente it stops after one row.
            While Not pSnpOrgaoTramiteUsuario.EOF

                flgAchei = False
                ' Collects the approver's code and the codes of that approver's substitutes under
                ' the same configuration version. The first SELECT returns the approver through a
                ' LEFT JOIN, once per substitute or once when there are none, and the second
                ' returns each substitute. Both require inExigeAprovacao = -1, so a row that does
                ' not require approval yields no codes.
                Using qAut As New clsQuery

                    qAut.Append("SELECT OrgaoTramiteUsuario.cdAutorizador")
                    qAut.Append("  FROM OrgaoTramiteUsuario")
                    qAut.Append("  LEFT JOIN UsuarioSubstituto")
                    qAut.Append("    ON OrgaoTramiteUsuario.cdOrgaoReduzido = UsuarioSubstituto.cdOrgaoReduzido")
                    qAut.Append("   AND OrgaoTramiteUsuario.cdRoteiro = UsuarioSubstituto.cdRoteiro")
                    qAut.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = UsuarioSubstituto.nrOrdemTramite")
                    qAut.Append("   AND OrgaoTramiteUsuario.cdAutorizador = UsuarioSubstituto.cdAutorizador")
                    qAut.Append("   AND OrgaoTramiteUsuario.inExigeAprovacao = -1")
                    qAut.Append("   AND OrgaoTramiteUsuario.dtVigencia = usuariosubstituto.dtVigencia")
                    qAut.Append("   AND OrgaoTramiteUsuario.nrSequencia = usuariosubstituto.nrSequencia")
                    ' Órgão, step, approver, vigência and sequence all come from the current row
                    ' of the caller's recordset.
                    qAut.Append(" WHERE OrgaoTramiteUsuario.cdOrgaoReduzido = {0}", pSnpOrgaoTramiteUsuario!cdOrgaoReduzido.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.cdRoteiro = {0}", parCodigoRoteiro)
                    qAut.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = {0}", pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.cdAutorizador = {0}", pSnpOrgaoTramiteUsuario!cdAutorizador.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.inExigeAprovacao = -1")
                    ' clsSQL.DataToSQL renders the row's dtVigencia as a date literal for the
                    ' comparison.
                    qAut.Append("   AND OrgaoTramiteUsuario.dtVigencia = {0}", clsSQL.DataToSQL(pSnpOrgaoTramiteUsuario!dtVigencia.Value))
                    qAut.Append("   AND OrgaoTramiteUsuario.nrSequencia = {0}", pSnpOrgaoTramiteUsuario!nrSequencia.Value)
                    qAut.Append(" UNION ALL")

                    qAut.Append("SELECT UsuarioSubstituto.cdSubstituto")
                    qAut.Append("  FROM OrgaoTramiteUsuario")
                    qAut.Append(" INNER JOIN UsuarioSubstituto")
                    qAut.Append("    ON OrgaoTramiteUsuario.cdOrgaoReduzido = UsuarioSubstituto.cdOrgaoReduzido")
                    qAut.Append("   AND OrgaoTramiteUsuario.cdRoteiro = UsuarioSubstituto.cdRoteiro")
                    qAut.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = UsuarioSubstituto.nrOrdemTramite")
                    qAut.Append("   AND OrgaoTramiteUsuario.cdAutorizador = UsuarioSubstituto.cdAutorizador")
                    qAut.Append("   AND OrgaoTramiteUsuario.inExigeAprovacao = -1")
                    qAut.Append("   AND orgaotramiteusuario.dtVigencia = UsuarioSubstituto.dtVigencia")
                    qAut.Append("   AND orgaotramiteusuario.nrSequencia = UsuarioSubstituto.nrSequencia")

                    qAut.Append(" WHERE OrgaoTramiteUsuario.cdOrgaoReduzido = {0}", pSnpOrgaoTramiteUsuario!cdOrgaoReduzido.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.cdRoteiro = {0}", parCodigoRoteiro)
                    qAut.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = {0}", pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.cdAutorizador = {0}", pSnpOrgaoTramiteUsuario!cdAutorizador.Value)
                    qAut.Append("   AND OrgaoTramiteUsuario.inExigeAprovacao = -1")
                    qAut.Append("   AND OrgaoTramiteUsuario.dtVigencia = {0}", clsSQL.DataToSQL(pSnpOrgaoTramiteUsuario!dtVigencia.Value))
                    qAut.Append("   AND OrgaoTramiteUsuario.nrSequencia = {0}", pSnpOrgaoTramiteUsuario!nrSequencia.Value)

                    qAut.Open()

                    If qAut.HasRecords Then

                        Dim cdAutorizadorSubstituto As New List(Of Short)

                        qAut.Iterate(
                        Sub()
                            If Not flgAchei Then
                                ' strNomeOrgaoAprovador takes the first code returned; only
                                ' flgAchei guards that first assignment.
                                strNomeOrgaoAprovador = CStr(qAut.Field("cdAutorizador").Value)
                                flgAchei = True
                            End If
                            cdAutorizadorSubstituto.Add(qAut.Field("cdAutorizador").AsShort)
                        End Sub
                        )

                        ' Repeated codes from the LEFT JOIN are harmless in an IN list; approver
                        ' 12 with substitutes 15 and 20 gives a list such as "(12, 12, 15, 20)".
                        strNomeAprovador = String.Format("({0})", String.Join(", ", cdAutorizadorSubstituto))
                    End If

                End Using


                'Verifica se o Autorizador ou Substituto já Aprovou ou Reprovou --
                Using q As New clsQuery

                    ' Latest AprovaTramite entry (highest idSequencia) by the approver or a
                    ' substitute for this process, step, type and modality. Unlike
                    ' funVerificaAprovacaoTramite, it does not restrict the entry to the
                    ' configuration version.
                    q.Append("SELECT TOP 1 AT.idSituacaoAtual")
                    q.Append("  FROM AprovaTramite AT")
                    q.Append(" INNER JOIN TramiteProcesso TP")
                    q.Append("    ON AT.ID_TRAMITEPROCESSO = TP.ID")

                    q.Append(" WHERE AT.cdOrgaoReduzido = {0}", pSnpOrgaoTramiteUsuario!cdOrgaoReduzido.Value)
                    q.Append("   AND AT.cdRoteiro = {0}", parCodigoRoteiro)
                    q.Append("   AND AT.nrOrdemTramite = {0}", pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value)

                    ' strNomeAprovador is inserted as already-formatted SQL text, parentheses
                    ' included.
                    q.Append("   AND AT.cdAutorizadorSubstituto IN {0}", strNomeAprovador)

                    q.Append("   AND AT.dtAno = {0}", pardtAnoProcesso)
                    q.Append("   AND AT.nrProcesso = {0}", parNrProcesso)

                    q.Append("   AND AT.cdTpProcesso = {0}", parcdTpProcesso)
                    q.Append("   AND AT.cdTpModalidade = {0}", parcdTpModalidade)

                    If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then
                        q.Append("   AND TP.Tipo_Empenho = {0}", CInt(parTpEmpenho))
                        q.Append("   AND TP.Ano_Empenho = {0}", parAnoEmpenho)
                        q.Append("   AND TP.Numero_Empenho = {0}", parNrEmpenho)
                    End If

                    If parID_Instrumento_Contratual > 0 Then
                        q.Append("   AND TP.ID_Instrumento_Contratual = {0}", parID_Instrumento_Contratual)
                    End If

                    q.Append(" ORDER BY AT.idSequencia DESC")

                    q.Open()

                    ' No entry yet means the approval is still pending.
                    If Not q.HasRecords Then
                        'Avalia se existe Rejeição para o (Autorizador e Substituto)
                        rtnAprovaTramite = True
                    Else

                        'Avalia se existe Rejeição para o (Autorizador/Substituto)
                        'ou se a proposta ou requisição foram canceladas
                        If q.Field("idSituacaoAtual").AsString = "D" OrElse q.Field("idSituacaoAtual").AsString = "P" Then
                            ' A latest entry of 'D' or 'P' counts as pending again, and 'A' counts
                            ' as approved.
                            rtnAprovaTramite = True

                            'Avalia se a proposta ou requisição foram autorizadas
                        ElseIf q.Field("idSituacaoAtual").AsString = "A" OrElse q.Field("idSituacaoAtual").AsString = "A" Then
                            rtnAprovaTramite = False
                        End If
                    End If
                End Using

                ' Roteiro 1, step 30 is treated as approved when funVerificaRequisicaoNecessidade
                ' holds for the process. And evaluates both comparisons, while AndAlso calls that
                ' function only when both are true.
                If pSnpOrgaoTramiteUsuario!CdRoteiro.Value = 1S And
                    pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value = 30S AndAlso
                    modLCComum.funVerificaRequisicaoNecessidade(parNrProcesso, pardtAnoProcesso) Then

                    rtnAprovaTramite = False
                End If


                ' Outside contract mode the first pending row stops the loop. In contract mode the
                ' loop continues and approved rows are counted. Example: with one approved row
                ' followed by one pending row, rtnAprovaTramite ends True but intPosicaoNoAdic is
                ' 1, so no message appears and True is returned.
                If rtnAprovaTramite Then

                    If blnContrato = False Then
                        Exit While
                    End If

                Else

                    intPosicaoNoAdic += 1

                End If

                ' In the second pass the caller walks the rows itself, so only the current row is
                ' checked and the recordset position is left where it was.
                If locVarreTramitesAnteriores Then
                    Exit While
                End If

                pSnpOrgaoTramiteUsuario.MoveNext()
            End While

            ' A message is produced when the last evaluated row is pending and, for contracts, no
            ' row was approved at all.
            If rtnAprovaTramite = True And (blnContrato = False Or (blnContrato = True And intPosicaoNoAdic = 0)) Then
                ' The message text is built in strNomeProposta and becomes the heading of the grid
                ' window.
                strNomeProposta = "Falta aprovação de usuários para o andamento deste processo." & Environment.NewLine & Environment.NewLine
                strNomeProposta = strNomeProposta & "Roteiro: " & clsEnumValueUtils.BuscaDescricao(CType(parCodigoRoteiro, clsTramiteProcessoService.enuRoteiro)) & Environment.NewLine
                strNomeProposta = strNomeProposta & "Trâmite: "

                ' The step name comes from funProcuraDsTramite, using the row where the loop
                ' stopped; contracts show the fixed text "Contrato" instead.
                If blnContrato = True Then
                    strNomeProposta = strNomeProposta & "Contrato " & Environment.NewLine
                Else
                    ' The roteiro text is found by casting the code to
                    ' clsTramiteProcessoService.enuRoteiro and passing it to
                    ' clsEnumValueUtils.BuscaDescricao.
                    strNomeProposta = strNomeProposta & funProcuraDsTramite(parCodigoRoteiro, pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value) & Environment.NewLine
                End If

                If parTpEmpenho <> Enum_TpEmpenho.Nao_Informado Then

                    Select Case parTpEmpenho

                        Case Enum_TpEmpenho.Requisicao_EmpenhoRP
                            strNomeProposta &= "Requisição para Pedido de Empenho: "

                        Case Enum_TpEmpenho.EmpenhoRP_Normal
                            strNomeProposta &= "Pedido de Empenho - RP: "

                        Case Enum_TpEmpenho.EmpenhoRP_Complementar
                            strNomeProposta &= "Pedido de Empenho Complementar - RP: "

                        Case Enum_TpEmpenho.Empenho_Normal
                            strNomeProposta &= "Pedido de Empenho: "

                        Case Enum_TpEmpenho.Empenho_Complementar
                            strNomeProposta &= "Pedido de Empenho Complementar: "
                    End Select

                    ' Each enum value other than Nao_Informado gets its label followed by
                    ' number/year.
                    strNomeProposta &= parNrEmpenho & "/" & parAnoEmpenho & Environment.NewLine
                End If

                If parID_Instrumento_Contratual > 0 Then

                    ' Instrument types 1 to 4 get a label; other types print only number/year.
                    Select Case cdTpInstrumento
                        Case 1
                            strNomeProposta &= "Contrato: "
                        Case 2
                            strNomeProposta &= "Carta Contrato: "
                        Case 3
                            strNomeProposta &= "Autorização de Compras: "
                        Case 4
                            strNomeProposta &= "Ordem de Serviço: "
                    End Select

                    strNomeProposta = strNomeProposta & nrInstrumento & "/" & cdAnoInstrumento & Environment.NewLine

                End If

                'Exibe a Mensagem de que falta Aprovador
                Using aQuery As New clsQuery

                    ' Lists the current configured approvers of the step for every órgão in
                    ' locOrgaosProcesso. Each is left-joined with the latest AprovaTramite entry
                    ' for this process made by that approver or a substitute under the same
                    ' configuration version. A row with no matching entry has a null
                    ' cdAutorizadorSubstituto.
                    aQuery.Append("SELECT DISTINCT OrgaoTramiteUsuario.cdAutorizador")
                    aQuery.Append("     , AprovaTramite.cdAutorizadorSubstituto")
                    aQuery.Append("     , AprovaTramite.idSituacaoAtual")
                    aQuery.Append("     , OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("     , U.nmUsuario")
                    aQuery.Append("     , O.nmOrgao")
                    aQuery.Append("  FROM OrgaoTramiteUsuario")
                    aQuery.Append("  LEFT JOIN Usuario U")
                    aQuery.Append("    ON U.cdUsuario = OrgaoTramiteUsuario.cdAutorizador")
                    aQuery.Append("  LEFT JOIN Orgao O")
                    aQuery.Append("    ON O.cdOrgaoReduzido = OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("   AND O.dtAno = {0}", pardtAnoProcesso)
                    ' The AprovaTramite join has no process-type, modality or empenho filter, so
                    ' entries from any TramiteProcesso row of this process count here.
                    aQuery.Append("  LEFT JOIN AprovaTramite")
                    aQuery.Append("    ON OrgaoTramiteUsuario.cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido")
                    aQuery.Append("   AND OrgaoTramiteUsuario.cdRoteiro = AprovaTramite.cdRoteiro")
                    aQuery.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = AprovaTramite.nrOrdemTramite")

                    aQuery.Append("   AND (OrgaoTramiteUsuario.cdAutorizador = AprovaTramite.cdAutorizadorSubstituto OR")
                    aQuery.Append("  " & vbTab & "     AprovaTramite.cdAutorizadorSubstituto IN (SELECT DISTINCT cdSubstituto")
                    aQuery.Append("  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "FROM USUARIOSUBSTITUTO US")
                    aQuery.Append("  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE US.dtVigencia = OrgaoTramiteUsuario.dtVigencia")
                    aQuery.Append("  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  AND US.nrSequencia = OrgaoTramiteUsuario.nrSequencia")
                    aQuery.Append("  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  AND US.cdAutorizador = OrgaoTramiteUsuario.cdAutorizador")
                    aQuery.Append("                         AND US.cdOrgaoReduzido = OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("                         AND US.cdRoteiro = OrgaoTramiteUsuario.cdRoteiro")
                    aQuery.Append("                         AND US.nrOrdemTramite = OrgaoTramiteUsuario.nrOrdemTramite))")

                    aQuery.Append("   AND OrgaoTramiteUsuario.dtVigencia = AprovaTramite.dtVigencia")
                    aQuery.Append("   AND OrgaoTramiteUsuario.nrSequencia = AprovaTramite.nrSequenciaVigencia")
                    aQuery.Append("   AND AprovaTramite.dtAno = {0}", pardtAnoProcesso)
                    aQuery.Append("   AND AprovaTramite.nrProcesso = {0}", parNrProcesso)
                    ' The idSequencia subquery picks, per approver, the newest entry by that
                    ' approver or a substitute. A later 'D' therefore hides an earlier 'A' and
                    ' puts the approver back in the list.
                    aQuery.Append("   AND AprovaTramite.idSequencia = (SELECT MAX(idSequencia)")
                    aQuery.Append("                                      FROM APROVATRAMITE AS AT")
                    aQuery.Append("                                     WHERE AT.cdorgaoreduzido = AprovaTramite.cdorgaoreduzido ")
                    aQuery.Append("                                       AND AT.cdroteiro = AprovaTramite.cdroteiro ")
                    aQuery.Append("                                       AND AT.nrordemtramite = AprovaTramite.nrordemtramite ")

                    aQuery.Append("                                       AND ((AT.cdautorizadorsubstituto = OrgaoTramiteUsuario.cdAutorizador)")
                    aQuery.Append("                                            OR (AT.cdautorizadorsubstituto IN (SELECT DISTINCT CDSUBSTITUTO")
                    aQuery.Append("                                                                                 FROM USUARIOSUBSTITUTO US")
                    aQuery.Append("                                                                                WHERE US.dtVigencia = AT.dtVigencia")
                    aQuery.Append("                                                                                  AND US.nrSequencia = AT.nrsequenciavigencia")
                    aQuery.Append("                                                                                  AND US.cdAutorizador = OrgaoTramiteUsuario.cdAutorizador")
                    aQuery.Append("                                                                                  AND US.cdOrgaoReduzido = OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("                                                                                  AND US.cdRoteiro = OrgaoTramiteUsuario.cdRoteiro")
                    aQuery.Append("                                                                                  AND US.nrOrdemTramite = OrgaoTramiteUsuario.nrOrdemTramite)))")
                    aQuery.Append("                                       AND AT.dtvigencia = AprovaTramite.dtvigencia")
                    aQuery.Append("                                       AND AT.nrsequenciavigencia = AprovaTramite.nrsequenciavigencia")
                    aQuery.Append("                                       AND AT.dtAno = AprovaTramite.dtAno ")
                    aQuery.Append("                                       AND AT.nrProcesso = AprovaTramite.nrProcesso)")

                    aQuery.Append(" WHERE OrgaoTramiteUsuario.cdRoteiro = {0}", parCodigoRoteiro)
                    ' Contract mode reads the approvers configured for step 150 rather than the
                    ' step of the current row.
                    aQuery.Append("   AND OrgaoTramiteUsuario.nrOrdemTramite = {0}", If(blnContrato, "150", pSnpOrgaoTramiteUsuario!nrOrdemTramite.Value))
                    ' Relies on locOrgaosProcesso as set by funVerificaTramitePendente or narrowed
                    ' by funProcuraNivelOrgao.
                    aQuery.Append("   AND OrgaoTramiteUsuario.cdOrgaoReduzido IN " & locOrgaosProcesso)
                    aQuery.Append("   AND OrgaoTramiteUsuario.DTVIGENCIA = (SELECT TOP 1 O2.dtVigencia")
                    aQuery.Append("                                           FROM OrgaoTramiteUsuario O2")
                    aQuery.Append("                                          WHERE O2.cdRoteiro = OrgaoTramiteUsuario.cdRoteiro")
                    aQuery.Append("                                            AND O2.cdOrgaoReduzido = OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("                                            AND O2.nrOrdemTramite = OrgaoTramiteUsuario.nrOrdemTramite")
                    ' The same vigência rule as elsewhere: newest dtVigencia up to today, then the
                    ' highest nrSequencia within it.
                    aQuery.Append("                                            AND O2.DtVigencia <= {0}", supRetornaDataSQL(Today()))
                    aQuery.Append("                                          ORDER BY dtVigencia DESC")
                    aQuery.Append("                                                 , nrSequencia DESC)")

                    aQuery.Append("   AND OrgaoTramiteUsuario.nrSequencia = (SELECT TOP 1 O3.nrSequencia")
                    aQuery.Append("                                            FROM OrgaoTramiteUsuario O3")
                    aQuery.Append("                                           WHERE O3.cdRoteiro = OrgaoTramiteUsuario.cdRoteiro")
                    aQuery.Append("                                             AND O3.cdOrgaoReduzido = OrgaoTramiteUsuario.cdOrgaoReduzido")
                    aQuery.Append("                                             AND O3.nrOrdemTramite = OrgaoTramiteUsuario.nrOrdemTramite")
                    aQuery.Append("                                             AND O3.DtVigencia <= {0}", supRetornaDataSQL(Today()))
                    aQuery.Append("                                           ORDER BY dtVigencia DESC")
                    aQuery.Append("                                                  , nrSequencia DESC)")

                    ' Sorting by órgão and then user name groups the grid by órgão.
                    aQuery.Append(" ORDER BY OrgaoTramiteUsuario.cdOrgaoReduzido, U.nmUsuario ")

                    aQuery.Open()

                    If aQuery.HasRecords Then
                        aQuery.Iterate(
                        Sub()
                            ' An approver is added to the grid when there is no entry or the
                            ' newest one is 'D' or 'P'; approved ones are left out.
                            If aQuery.Field("cdAutorizadorSubstituto").Null _
                                OrElse aQuery.Field("idSituacaoAtual").AsString = "D" _
                                OrElse aQuery.Field("idSituacaoAtual").AsString = "P" Then

                                cContainer.Insert()

                                ' Each grid line shows "code - name" for the órgão and for the
                                ' user.
                                cContainer.FieldByName(strc_nome_campo_Orgao).AsString = _
                                     aQuery.Field("cdOrgaoReduzido").AsString & " - " & aQuery.Field("nmOrgao").AsString

                                cContainer.FieldByName(strc_nome_campo_codigo).AsString = _
                                     aQuery.Field("cdAutorizador").AsString & " - " & aQuery.Field("nmUsuario").AsString

                            End If
                        End Sub
                        )
                    End If
                End Using


                ' With pExibirMensagem False the list is built but not shown, and the result is
                ' still False.
                If pExibirMensagem = True Then
                    'Apresenta os Usuários que ainda não aprovaram o Trâmite
                    frmMsgBoxGrid.ShowForm(strNomeProposta, "Usuários (ou seus substitutos)", cContainer, False, False, True, False, False, Nothing, False)
                End If

                ' The mouse pointer is reset to default on both outcomes.
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                AprovaTramite = False
            Else
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                AprovaTramite = True
            End If

        Catch ex As Exception
            ' ExibeException is given Nothing rather than ex. The result is False, so a failure
            ' counts as a pending approval.
            ExibeException(Nothing)
            AprovaTramite = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the step name (dsTramite) from TramiteRoteiro for a roteiro and step number, or ""
    ''' when none exists or the query fails. Because "" is assigned first, an exception shows a
    ''' message and still returns "".
    ''' </summary>
    Function funProcuraDsTramite(ByVal parCdRoteiro As Short, ByVal parCdTramite As Short) As String

        Dim rst As DAORecordset
        Try

            'Retorna a Descrição do Trâmite
            funProcuraDsTramite = ""

            glbSQL = "SELECT dsTramite FROM TramiteRoteiro "
            glbSQL = glbSQL & " WHERE cdRoteiro = " & Val(parCdRoteiro)
            glbSQL = glbSQL & " And nrOrdemTramite = " & Val(parCdTramite)
            ' The single-line If exits with the "" already assigned when the query fails.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rst) Then Exit Function

            If Not rst.EOF Then
                funProcuraDsTramite = rst!dsTramite.Value
            End If
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Replaces the órgão list in parOrgaos with the reduced codes of an ancestor at level
    ''' parNivel. It returns how many configuration rows requiring approval that ancestor has for
    ''' the roteiro and step (a step range in the second pass), and 0 when there are none or a query
    ''' fails. The ancestor is found by code prefix: a level-parNivel cdOrgao gives the prefix
    ''' length, and the first órgão's cdOrgao is cut to it. It also overwrites locOrgao,
    ''' locOrgaosProcesso and locIntervalos; when called with locOrgaosProcesso as parOrgaos, both
    ''' end up holding the same list.
    ''' </summary>
    Function funProcuraNivelOrgao(ByVal parNivel As Short, _
                                  ByVal parAno As Short, _
                                  ByRef parOrgaos As String, _
                                  ByVal parnrRoteiro As Short, _
                                  ByVal parNrOrdemTramite As Short) As Short


        Dim AdoRs As DAORecordset
        Dim AdoRs_Pro As DAORecordset
        Dim AdoRs_Tramite As DAORecordset
        Dim linha As Short
        Dim lenReduzido As Short
        Dim orgCodLog As String = ""

        'Obtem a Menor Casa do Código do Órgão
        glbSQL = "SELECT top 1 cdOrgao from Orgao where nrNivel = " & parNivel
        ' Any level-parNivel órgão of the year serves as a length sample, which relies on codes of
        ' one level sharing a length. If none exists, lenReduzido stays 0.
        glbSQL = glbSQL & " And dtAno = " & parAno

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs) = True Then
            If Not AdoRs.EOF Then
                ' Len6 of the sampled code is the prefix length kept for the ancestor lookup.
                lenReduzido = VB6Methods.Len6(AdoRs!cdOrgao.Value)
            End If
            AdoRs.Close()

            glbSQL = "SELECT cdOrgao from Orgao where cdOrgaoReduzido in " & parOrgaos
            glbSQL = glbSQL & " And dtAno = " & parAno

            ' Fetches the full hierarchical cdOrgao of each órgão in the current list.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs_Pro) = True Then

                'Transforma em String
                locOrgao = "("
                locOrgaosProcesso = ""
                Do While Not AdoRs_Pro.EOF
                    locOrgaosProcesso = locOrgaosProcesso & AdoRs_Pro!cdOrgao.Value & ","
                    AdoRs_Pro.MoveNext()
                Loop


                ' Drops the trailing comma, so "0102003,0104001," becomes "0102003,0104001".
                locOrgaosProcesso = Mid(locOrgaosProcesso, 1, VB6Methods.Len6(locOrgaosProcesso) - 1)

                locOrgaosProcesso = locOrgao & locOrgaosProcesso & ")"

                ' The parentheses just added are stripped again, leaving a bare comma list to
                ' split.
                locOrgaosProcesso = Replace(locOrgaosProcesso, "(", "")
                locOrgaosProcesso = Replace(locOrgaosProcesso, ")", "")

                'Obtem os intervalos
                locIntervalos = VB6Methods.Split6(locOrgaosProcesso, ",", -1, CompareMethod.Binary)
                locOrgao = "("

                orgCodLog = locOrgaosProcesso
                locOrgaosProcesso = ""

                ' Each pass overwrites locOrgaosProcesso, and because orgCodLog already starts
                ' with the first code, the result is the first lenReduzido characters of the
                ' joined list. Example: first code "0102003" with lenReduzido 4 gives "0102", the
                ' prefix that identifies the level-2 ancestor.
                For linha = 0 To VB6ArrayMethods.UBound6(locIntervalos, 1)
                    locOrgaosProcesso = Left(orgCodLog & locIntervalos(linha), lenReduzido)
                Next linha

                ' The prefix is wrapped in parentheses to serve as the cdOrgao IN list.
                locOrgaosProcesso = locOrgao & locOrgaosProcesso & ")"

                'Obtém os novos Códigos Reduzidos
                glbSQL = "SELECT cdOrgaoReduzido FROM Orgao where cdOrgao in " & locOrgaosProcesso
                ' GROUP BY returns each ancestor reduced code once.
                glbSQL = glbSQL & " And dtAno = " & parAno
                glbSQL = glbSQL & "GROUP BY cdOrgaoReduzido"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs_Pro) = True Then

                    'Transforma em String
                    locOrgao = "("
                    locOrgaosProcesso = ""
                    Do While Not AdoRs_Pro.EOF
                        locOrgaosProcesso = locOrgaosProcesso & AdoRs_Pro!cdOrgaoReduzido.Value & ","
                        AdoRs_Pro.MoveNext()
                    Loop
                    AdoRs_Pro.Close()

                    ' Trailing comma removed and parentheses restored, e.g. "(5)", before the list
                    ' replaces the caller's.
                    locOrgaosProcesso = Mid(locOrgaosProcesso, 1, VB6Methods.Len6(locOrgaosProcesso) - 1)

                    locOrgaosProcesso = locOrgao & locOrgaosProcesso & ")"

                    'Passa o valor da variável para o órgão reduzido obtido
                    parOrgaos = locOrgaosProcesso

                    ' Counts the ancestor's configuration rows that require approval. Unlike the
                    ' callers' queries, the version subqueries here have no dtVigencia <= today
                    ' limit, so a future-dated version counts as the latest.
                    glbSQL = "SELECT * FROM OrgaoTramiteUsuario u"
                    glbSQL = glbSQL & " WHERE u.cdOrgaoReduzido IN " & locOrgaosProcesso
                    glbSQL = glbSQL & " And u.cdRoteiro = " & parnrRoteiro

                    If Not locVarreTramitesAnteriores Then
                        glbSQL = glbSQL & " And u.nrOrdemTramite = " & parNrOrdemTramite
                    Else
                        ' Second pass: the range runs from the earlier step to the target step
                        ' minus 10, e.g. 40 to 50 for earlier step 40 and target 60.
                        glbSQL = glbSQL & " And u.nrOrdemTramite BETWEEN  " & parNrOrdemTramite & " And " & locNrOrdemTramite - 10
                    End If

                    glbSQL = glbSQL & "  And u.inExigeAprovacao = -1"
                    glbSQL = glbSQL & "  And u.dtVigencia = (SELECT TOP 1 dtVigencia"
                    glbSQL = glbSQL & "                      FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                      WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                        And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                        And nrOrdemTramite = u.nrOrdemTramite"
                    glbSQL = glbSQL & "                      ORDER BY dtVigencia DESC, nrSequencia DESC)"

                    glbSQL = glbSQL & "  And u.nrSequencia = (SELECT TOP 1 nrSequencia"
                    glbSQL = glbSQL & "                       FROM orgaotramiteusuario"
                    glbSQL = glbSQL & "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido"
                    glbSQL = glbSQL & "                         And cdRoteiro = u.cdRoteiro"
                    glbSQL = glbSQL & "                         And nrOrdemTramite = u.nrOrdemTramite"
                    glbSQL = glbSQL & "                       ORDER BY dtVigencia DESC, nrSequencia DESC)"

                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, AdoRs_Tramite) = True Then
                        If Not AdoRs_Tramite.EOF Then
                            ' RecordCount becomes the return value; with no rows or a failed
                            ' query, the Short default 0 is returned.
                            funProcuraNivelOrgao = AdoRs_Tramite.RecordCount
                        End If
                        AdoRs_Tramite.Close()
                    End If
                End If
            End If

        End If

    End Function

End Module
