' Keeps per-year numbering for Unidade Gestora records: next contract numbers, requisition and
' process counters, and counter rollback when a record is deleted; it also lists the units a user
' may access. Each function builds SQL text in a shared string field (glbSQL, or locSQL here),
' runs it through supCreateRecordset on glbDatabase and glbPlataforma, and reads or rewrites the
' ParametrosNumeracao counter columns. Several queries pick the unit row whose dtAno is the
' greatest one not after the given year, so a unit's latest definition applies to later years.
' Errors are shown with supSMsgBox and a translated message instead of being raised to the caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modLCUG

    'Private Auxiliares
    Private locSQL As String = ""

    'public
    Public glbOrgaoUG As String = ""
    Public glbIdTipoInstituicao As Short
    Public glbExibeMensagemProcessoUG As Boolean

    Public Const HLP_PERMISSAO_UNIDADEGESTORA As Short = 46
    Public Const HLP_PERMISSAO_USUARIO_UG As Short = 53
    Public Const PERMISSAO_DS_UNIDADEGESTORA As Short = 26
    Public Const HLP_PERMISSAO_UNIDADEGESTORA_TCE As Short = 60
    Public Const HLP_PERMISSAO_UNIDADEGESTORA_AGRUPATCE As Short = 65


    ''' <summary>
    ''' Returns the next contract number for a year and contract type. If the unit's
    ''' PARAMETROSUGCONTRATO row has idSequenciaPropria = "S", the maximum is taken over that unit's
    ''' contracts only; otherwise it is taken over all units. Example: highest existing number 41
    ''' gives 42. Returns 0 when the unit has no parameter row or a query cannot be opened.
    ''' </summary>
    Public Function funCarregaNumeroContratoUG(ByVal pardtAnoContrato As Short, ByVal parcdUG As Short, ByVal parTpContrato As Short) As Integer

        Dim locmaxContrato As Integer
        Dim rsPar As DAORecordset
        Dim rsContrato As DAORecordset

        Try
            ' The return value stays 0 on every early jump to PROCESSAR_FIM and on exceptions,
            ' because the real value is assigned only at the end.
            funCarregaNumeroContratoUG = 0

            glbSQL = "SELECT idSequenciaPropria FROM PARAMETROSUGCONTRATO"
            glbSQL &= " WHERE cdUnidadeGestora = " & parcdUG

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

                GoTo PROCESSAR_FIM

            End If

            If Not rsPar.EOF Then

                ' "S" selects a numbering sequence of the unit's own; any other value uses the
                ' sequence shared across units.
                If rsPar("idSequenciaPropria").Value = "S" Then

                    glbSQL = "SELECT MAX(nrInstrumentoContratual) as nrInstrumentoContratual FROM InstrumentoContratual"
                    glbSQL &= " WHERE cdUnidadeGestora = " & parcdUG
                    glbSQL &= " AND dtAnoInstrumentoContratual = " & pardtAnoContrato
                    glbSQL &= " AND tpInstrumentoContratual = " & parTpContrato

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsContrato) Then

                        GoTo PROCESSAR_FIM

                    End If

                    If Not rsContrato.EOF Then

                        ' MAX over no matching rows still returns one row holding NULL, so the
                        ' first contract of a year and type gets number 1.
                        If Not IsNull(rsContrato("nrInstrumentoContratual").Value) Then

                            locmaxContrato = rsContrato("nrInstrumentoContratual").Value + 1

                        Else

                            locmaxContrato = 1

                        End If

                    End If

                    rsContrato.Close()

                Else

                    ' Same maximum as above but without the unit filter, so all units draw from
                    ' one number range per year and type.
                    glbSQL = "SELECT MAX(nrInstrumentoContratual) as nrInstrumentoContratual FROM InstrumentoContratual"
                    glbSQL &= " WHERE dtAnoInstrumentoContratual = " & pardtAnoContrato
                    glbSQL &= " AND tpInstrumentoContratual = " & parTpContrato

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsContrato) Then

                        GoTo PROCESSAR_FIM

                    End If

                    If Not rsContrato.EOF Then

                        If Not IsNull(rsContrato("nrInstrumentoContratual").Value) Then

                            locmaxContrato = rsContrato("nrInstrumentoContratual").Value + 1

                        Else

                            locmaxContrato = 1

                        End If

                    End If

                    rsContrato.Close()

                End If

            End If

            rsPar.Close()
            ' When no parameter row exists the inner branches never run and locmaxContrato is
            ' still 0.
            funCarregaNumeroContratoUG = locmaxContrato

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try

PROCESSAR_FIM:

    End Function

    ''' <summary>
    ''' Fills parUGsPermitidas with a comma-separated list of the unit codes the user has permission
    ''' for, such as "3,7,12", and returns True on success. With a nonzero year, each unit is
    ''' matched only on its latest version not after that year; codes from 9990 upward are always
    ''' excluded.
    ''' </summary>
    Public Function funRetornaUGsPermitidasXUsuario(ByRef parUGsPermitidas As String, ByVal parcdUsuario As Integer, Optional ByVal pardtAno As Short = 0, Optional ByVal parEmiteMensagem As Boolean = True) As Boolean
        Dim rsPar As DAORecordset
        Dim locUGsPermitidas As String = ""

        Try

            funRetornaUGsPermitidasXUsuario = False
            locUGsPermitidas = ""

            locSQL = "SELECT DISTINCT UNIDADEGESTORA.cdUnidadeGestora "
            locSQL &= " FROM PERMISSAOUSUARIOxUG INNER JOIN UNIDADEGESTORA"
            locSQL &= "   ON PERMISSAOUSUARIOxUG.cdunidadeGestora = UNIDADEGESTORA.cdunidadeGestora "
            locSQL &= " WHERE PERMISSAOUSUARIOxUG.cdUsuario = " & parcdUsuario

            If pardtAno <> 0 Then
                locSQL &= "   AND UNIDADEGESTORA.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                locSQL &= "                               WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora"
                locSQL &= "                               AND UG2.dtAno <= " & pardtAno
                locSQL &= "                              )"
            End If


            locSQL &= "   AND permissaousuarioxug.InPossuiPermissao = " & True
            locSQL &= "   AND UNIDADEGESTORA.cdUnidadeGestora < 9990"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

                funRetornaUGsPermitidasXUsuario = False
                GoTo PROCESSAR_FIM

            End If

            ' With no permitted unit and parEmiteMensagem True, the user is warned and False is
            ' returned; with the message turned off, execution falls through, parUGsPermitidas
            ' becomes "" and the result is True.
            If rsPar.EOF Then

                If parEmiteMensagem Then

                    supSMsgBox("Não foi encontrada nenhuma Unidade Gestora à qual este usuário tem acesso.", vbExclamation)

                    rsPar.Close()
                    funRetornaUGsPermitidasXUsuario = False

                    Exit Function

                End If

            Else

                While Not rsPar.EOF

                    locUGsPermitidas = locUGsPermitidas & rsPar("cdUnidadeGestora").Value & ","
                    rsPar.MoveNext()

                End While

                rsPar.Close()

                ' Removes the trailing comma left by the loop: "3,7,12," becomes "3,7,12".
                locUGsPermitidas = Left(locUGsPermitidas, VB6Methods.Len6(locUGsPermitidas) - 1)

            End If
            parUGsPermitidas = locUGsPermitidas

            funRetornaUGsPermitidasXUsuario = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

            funRetornaUGsPermitidasXUsuario = False

        End Try

PROCESSAR_FIM:

    End Function

    ''' <summary>
    ''' Confirms a requisition number against the year's nrSequenciaPesquisa counter. A zero input
    ''' means take the next number; any number past the counter raises the counter to it. Example:
    ''' counter 15 and input 0 return 16 and store 16; input 10 returns 10 and leaves 15. The row is
    ''' looked up by year alone, and 0 is returned when no row exists for that year.
    ''' </summary>
    Public Function funConsisteProxNrRequisicaoPorUG(ByVal parNrRequisicao As Integer, ByVal pardtAno As Short) As Integer

        Dim rsPar As DAORecordset

        On Error GoTo PROCESSAR_ERRO

        Dim locNovoNrRequisicao As Integer

        locNovoNrRequisicao = parNrRequisicao
        funConsisteProxNrRequisicaoPorUG = 0

        glbSQL = "SELECT nrSequenciaPesquisa FROM ParametrosNumeracao WHERE dtAnoProcesso = " & pardtAno

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

            GoTo PROCESSAR_FIM

        End If

        If Not rsPar.EOF Then

            If locNovoNrRequisicao = 0 Then

                locNovoNrRequisicao = rsPar("nrSequenciaPesquisa").Value + 1

            End If
            ' The counter only moves forward, so a lower number that is given by hand never lowers
            ' it.
            If locNovoNrRequisicao > rsPar("nrSequenciaPesquisa").Value Then

                glbSQL = "UPDATE ParametrosNumeracao SET nrSequenciaPesquisa = " & locNovoNrRequisicao
                glbSQL &= " WHERE dtAnoProcesso = " & pardtAno

                ' Called without an output recordset, supCreateRecordset executes the UPDATE as a
                ' command.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    GoTo PROCESSAR_FIM

                End If

            End If

            funConsisteProxNrRequisicaoPorUG = locNovoNrRequisicao

        End If

PROCESSAR_FIM:

        rsPar.Close()

        Exit Function

PROCESSAR_ERRO:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        ' The error path also goes through PROCESSAR_FIM so rsPar is closed.
        GoTo PROCESSAR_FIM

        Resume

    End Function

    ''' <summary>
    ''' Makes sure a ParametrosNumeracao row exists for the year, and also for the unit when
    ''' parVerificaUG is True, and returns its nrSequenciaPesquisa. When the row is missing, a new
    ''' row is inserted inside a transaction and 0 is returned. All its counters start at 0 unless
    ''' the seeding branch below copies the process and research counters.
    ''' </summary>
    Public Function funVerificaNumeracao(ByVal pardtAno As Short, ByVal parcdUG As Short, ByVal parVerificaUG As Boolean) As Integer

        Dim rsPar As DAORecordset
        Dim rsUG As DAORecordset
        Dim rsPesquisa As DAORecordset

        On Error GoTo PROCESSAR_ERRO

        Dim locultNrProcesso As Integer
        Dim locultNrPesquisa As Integer

        locultNrProcesso = 0
        locultNrPesquisa = 0

        glbSQL = "SELECT * FROM ParametrosNumeracao WHERE dtAnoProcesso = " & pardtAno
        If parVerificaUG = True Then glbSQL &= " AND cdUnidadeGestora = " & parcdUG

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

            Exit Function

        End If

        If rsPar.EOF Then

            ' The counters are seeded from another unit's row only when funRetornaTipoUG does not
            ' return 1 for this unit and funPossuiUnicaUG is False for the year; the year is
            ' passed as trimmed text.
            If funRetornaTipoUG(Trim(pardtAno), parcdUG) <> 1 And Not _
                    funPossuiUnicaUG(pardtAno) Then

                glbSQL = "SELECT cdUnidadeGestora FROM UNIDADEGESTORA "
                glbSQL &= " WHERE idTipoInstituicao = 1 "
                glbSQL &= "   AND dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                glbSQL &= "                WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora"
                glbSQL &= "                  AND UG2.dtAno <= " & pardtAno
                glbSQL &= "               )"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsUG) Then

                    Exit Function

                End If

                ' With no unit of idTipoInstituicao 1, nothing is inserted and the function
                ' returns its default 0.
                If rsUG.EOF Then

                    rsUG.Close()
                    rsPar.Close()

                    Exit Function

                End If

                glbSQL = "SELECT nrSequenciaPesquisa, nrSequenciaProcesso FROM ParametrosNumeracao "
                ' Only the first unit of type 1 returned is used as the source of the seed values.
                glbSQL &= " WHERE dtAnoProcesso = " & pardtAno & " AND cdUnidadeGestora = " & rsUG("cdUnidadeGestora").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPesquisa) Then

                    Exit Function

                End If

                ' If that unit has no counter row for the year, both seeds stay 0.
                If Not rsPesquisa.EOF Then

                    locultNrProcesso = rsPesquisa("nrSequenciaProcesso").Value
                    locultNrPesquisa = rsPesquisa("nrSequenciaPesquisa").Value

                End If

                rsUG.Close()
                rsPesquisa.Close()

            End If

            supBeginTrans()

            glbSQL = "INSERT INTO ParametrosNumeracao ("
            glbSQL &= "dtAnoProcesso, "
            glbSQL &= "nrSequenciaPregao, "
            glbSQL &= "nrSequenciaPesquisa, "
            glbSQL &= "nrSequenciaProcesso, "
            glbSQL &= "nrSequenciaConcorrencia, "
            glbSQL &= "nrSequenciaTomadaPreco, "
            glbSQL &= "nrSequenciaConvite, "
            glbSQL &= "nrSequenciaConcurso, "
            glbSQL &= "nrSequenciaLeilao, "
            glbSQL &= "nrSequenciaDispensa, "
            glbSQL &= "nrSequenciaInexigibilidade, "
            glbSQL &= "nrSequenciaDispensavel,"
            glbSQL &= "cdUnidadeGestora) "
            glbSQL &= "VALUES ("
            glbSQL &= pardtAno
            glbSQL &= ", " & 0
            glbSQL &= ", " & locultNrPesquisa
            glbSQL &= ", " & locultNrProcesso
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & 0
            glbSQL &= ", " & parcdUG & ")"

            ' A failed INSERT rolls back the transaction opened just above, so no partial row is
            ' left behind.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                supRollback()
                rsPar.Close()

                Exit Function

            End If
            supCommitTrans()

            funVerificaNumeracao = 0

        Else

            ' When the unit filter is off and the year has several rows, the value comes from the
            ' first row returned.
            funVerificaNumeracao = rsPar("nrSequenciaPesquisa").Value

        End If

PROCESSAR_FIM:

        rsPar.Close()

        Exit Function

PROCESSAR_ERRO:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Function

    ''' <summary>
    ''' Called after a requisition (parRequisicaoOuProcesso = 1) or a process is deleted; it lowers
    ''' a counter by one only when the deleted number is the last one issued. Example: counter 20
    ''' and deleted number 20 give 19; deleted number 18 leaves 20. For processes it then does the
    ''' same for the counter of the process type and modality, on the row of the unit that holds
    ''' that sequence.
    ''' </summary>
    Public Function funAtualizaParametrosNumeracaoExclui(ByVal parRequisicaoOuProcesso As Short, ByVal pardtAno As Short, ByVal parcdUG As Short, ByVal parnrprocessorequisicao As Integer, Optional ByVal parcdTpProcesso As Short = 0, Optional ByVal parcdTpModalidade As Short = 0, Optional ByVal parNrModalidade As Integer = 0) As Boolean

        Dim rsPar As DAORecordset
        Dim RsUG As DAORecordset
        Dim locNomeColuna As String = ""

        On Error GoTo PROCESSAR_ERRO

        funAtualizaParametrosNumeracaoExclui = False

        ' On platform 2 the UPDLOCK table hint is a SQL Server hint that takes update locks on the
        ' rows it reads. Competing transactions then cannot change the counters while this
        ' function works on them.
        If glbPlataforma = 2 Then

            glbSQL = "SELECT * FROM ParametrosNumeracao WITH (UPDLOCK) WHERE dtAnoProcesso = " & pardtAno

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then
                Exit Function
            End If

        Else

            glbSQL = "SELECT * FROM ParametrosNumeracao WHERE dtAnoProcesso = " & pardtAno

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

                Exit Function

            End If

        End If

        glbSQL = "SELECT * FROM UNIDADEGESTORA WHERE cdUnidadeGestora  = " & parcdUG
        glbSQL &= "   AND dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
        glbSQL &= "                WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora"
        glbSQL &= "                AND UG2.dtAno <= " & pardtAno
        glbSQL &= "               )"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RsUG) Then

            Exit Function

        End If

        If RsUG.EOF Then

            supSMsgBox("Não foi possível encontrar a Unidade Gestora de Administração Direta, necessária para fazer as validações.", vbExclamation)
            RsUG.Close()

            Exit Function

        End If

        Dim locCdUG As Short = parcdUG

        ' A unit that is not of type 1 may keep its modality counters on another unit's row;
        ' funPesquisaSequenciaUG gives the code to use for that row.
        If RsUG("idTipoInstituicao").Value <> 1 Then

            locCdUG = funPesquisaSequenciaUG(parcdUG, pardtAno)

        End If

        RsUG.Close()

        If parRequisicaoOuProcesso = 1 Then

            locNomeColuna = "nrSequenciaPesquisa"

        Else

            locNomeColuna = "nrSequenciaProcesso"

        End If

        ' This query filters by year only and reuses rsPar, replacing the recordset opened above.
        glbSQL = "SELECT " & locNomeColuna & " as nrSequencia FROM ParametrosNumeracao WHERE dtAnoProcesso = " & pardtAno

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

            Exit Function

        End If

        If Not rsPar.EOF() Then

            If rsPar("nrSequencia").Value = parnrprocessorequisicao Then

                glbSQL = "UPDATE ParametrosNumeracao SET " & locNomeColuna & " = " & parnrprocessorequisicao - 1
                glbSQL &= " WHERE dtAnoProcesso = " & pardtAno

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Exit Function

                End If
            End If
        End If

        rsPar.Close()

        ' Requisitions have a single counter, so they finish here without touching any modality
        ' counter.
        If parRequisicaoOuProcesso = 1 Then

            funAtualizaParametrosNumeracaoExclui = True

            Exit Function

        End If

        ' Type 1 to 3 pick dispensável, dispensa and inexigibilidade; type 4 maps modalities 1 and
        ' 6 to concorrência, 2 and 7 to tomada de preço, 3 to 5 to convite, concurso and leilão,
        ' and 8 to pregão. If no case matches, locNomeColuna still holds the process column chosen
        ' above.
        Select Case parcdTpProcesso

            Case 1
                locNomeColuna = "nrSequenciaDispensavel"

            Case 2
                locNomeColuna = "nrSequenciaDispensa"

            Case 3
                locNomeColuna = "nrSequenciaInexigibilidade"

            Case 4

                Select Case parcdTpModalidade

                    Case 1
                        locNomeColuna = "nrSequenciaConcorrencia"

                    Case 2
                        locNomeColuna = "nrSequenciaTomadaPreco"

                    Case 3
                        locNomeColuna = "nrSequenciaConvite"

                    Case 4
                        locNomeColuna = "nrSequenciaConcurso"

                    Case 5
                        locNomeColuna = "nrSequenciaLeilao"

                    Case 6
                        locNomeColuna = "nrSequenciaConcorrencia"

                    Case 7
                        locNomeColuna = "nrSequenciaTomadaPreco"

                    Case 8
                        locNomeColuna = "nrSequenciaPregao"

                End Select


        End Select

        glbSQL = "SELECT " & locNomeColuna & " as nrSequencia FROM ParametrosNumeracao WHERE dtAnoProcesso = " & pardtAno
        glbSQL &= " AND cdUnidadeGestora = " & locCdUG

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPar) Then

            Exit Function

        End If

        ' The comparison uses the modality-specific number (parNrModalidade), not the process
        ' number handled above.
        If rsPar("nrSequencia").Value = Val(parNrModalidade) Then
            glbSQL = "UPDATE ParametrosNumeracao SET "
            If parcdTpProcesso = 1 Or parcdTpProcesso = 2 Then

                ' And binds tighter than Or, so this reads as (PR or SC) with glbExercicio after
                ' 2007, or RS from year 2017. In those cases the dispensa and dispensável counters
                ' are both set to the same lowered value so that they stay in step.
                If (glbUF.Value = "PR" Or glbUF.Value = "SC") And (glbExercicio > 2007) Or glbUF.Value = "RS" And pardtAno >= 2017 Then

                    glbSQL &= " nrSequenciaDispensa = " & Val(parNrModalidade) - 1
                    glbSQL &= ", nrSequenciaDispensavel = " & Val(parNrModalidade) - 1

                Else

                    glbSQL &= locNomeColuna & " = " & Val(parNrModalidade) - 1

                End If

            Else

                glbSQL &= locNomeColuna & " = " & Val(parNrModalidade) - 1

            End If
            glbSQL &= " WHERE dtAnoProcesso = " & pardtAno
            glbSQL &= "   AND cdUnidadeGestora = " & locCdUG

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                Exit Function

            End If

        End If

PROCESSAR_FIM:

        rsPar.Close()
        ' Reaching this label returns True whether or not any counter was actually lowered.
        funAtualizaParametrosNumeracaoExclui = True

        Exit Function

PROCESSAR_ERRO:

        ' After an error the function returns its default False.
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        Exit Function

        Resume

    End Function

End Module
