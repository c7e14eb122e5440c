' Shared helpers for the bidding module. They cover a transactional clean-up that removes
' third-level organs without budget lines and hands their links to the parent organ, and debt
' checks against the ARCETIL database. They also hold TCE/RS judgement-level and
' chronological-numbering rules, process-phase recording, CPF/CNPJ mask handling, year and month
' validation, and WHERE-clause builders for the RS export queries. Almost every database step goes
' through supCreateRecordset, whose True result the callers treat as a failure and answer by
' leaving early, with a rollback when a transaction is open. Several routines write the global
' glbSQL and read glbSnapShot, and the flag glbinUtilizaDataCorte_TCERS is read by both RS
' builders when they run.
Imports [AS].Comum
Imports [AS].Comum.clsSQL
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports [AS].Comum.modEnuTipoUF
Imports [AS].Comum.modEnuProcessoLC
Imports [AS].Comum.modXLIB

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Imports SUControls

''' <summary>
''' Module members are shared by every caller in the application, and the helpers below also
''' overwrite the global glbSQL, so no caller should expect SQL text it left there to survive a
''' call.
''' </summary>
Module modLCComum

    ''' <summary>
    ''' When True, both RS WHERE builders select processes by the date of their first type-1
    ''' publication falling inside the generation window instead of by homologation date; it is read
    ''' at call time, so it must hold the wanted value before either builder runs.
    ''' </summary>
    Public glbinUtilizaDataCorte_TCERS As Boolean

    ''' <summary>
    ''' Lowest exercise year that funBloqueiaExercicio rejects; years below it may be recorded.
    ''' </summary>
    Private Const BLOQUEAR_ANO As Short = 2023

    ''' <summary>
    ''' Returns True only after every candidate organ has been handled and the transaction
    ''' committed; any failed query rolls back everything done so far and returns False, so a run
    ''' removes either all qualifying organs or none. parOpcao only reaches the update log, and
    ''' pMenu only reaches the INSCON adjustment.
    ''' </summary>
    Public Function fugRemoveOrgao(ByVal parOpcao As String, ByVal parExercicio As Short, ByVal pMenu As Object) As Boolean

        Dim lSQL As String = ""
        Dim lcdOrgaoRecordset As VBLibrary.DAORecordset
        Dim lOrgaoNaDespesaRecordSet As VBLibrary.DAORecordset
        Dim lOrgaoPaiRecordset As VBLibrary.DAORecordset
        Dim lOrgaoProcessoRecordset As VBLibrary.DAORecordset
        Dim lOrgaoExistenteRecordset As VBLibrary.DAORecordset
        Dim lOrgaoPesquisaRecordset As VBLibrary.DAORecordset

        Dim lObrigacaoTransparencia As Boolean

        Try

            ' Probes the catalogue for the INSCON_ORGAO table; when it exists, organ IDs are
            ' selected and a third kind of link (TIPO 3) is also moved, so databases without that
            ' table go through the same code.
            Call Global.[AS].Comum.clsSQL.Consulta("select top 1 1 from sys.tables where name = 'INSCON_ORGAO'", lOrgaoPesquisaRecordset, 0)
            lObrigacaoTransparencia = Not lOrgaoPesquisaRecordset.EOF
            lOrgaoPesquisaRecordset.Close()

            fugRemoveOrgao = False

            ' Everything below, including the DELETEs of ORGAO rows, runs in one transaction that
            ' is committed only after the outer loop ends.
            supBeginTrans()

            ' Candidates are level-3 organs of the exercise with no DESPESA row pointing at their
            ' reduced code. Example: an organ with reduced code 345 and no despesa in the year is
            ' selected; one with a single despesa is not.
            lSQL = "SELECT O.dtAno, O.cdOrgaoReduzido, O.cdOrgao, O.NaOrgao, O.cdOrgaoPai"
            If lObrigacaoTransparencia Then
                lSQL = lSQL & ", O.ID"
            End If
            lSQL = lSQL & "  FROM ORGAO O"
            lSQL = lSQL & " WHERE O.DTANO = " & parExercicio
            lSQL = lSQL & "   And O.nrNivel = 3" 'Primeiro órgão principal e segundo subordinado
            lSQL = lSQL & "   And Not EXISTS (SELECT d.dtAno FROM DESPESA D"
            lSQL = lSQL & "                   WHERE D.DTANO = O.DTANO"
            lSQL = lSQL & "                     And D.cdOrgaoReduzido = O.cdOrgaoReduzido)"
            ' A True result means the query failed; the transaction is rolled back and the
            ' function ends returning False.
            If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lcdOrgaoRecordset) Then

                supRollback()
                GoTo Termina

            End If

            ' Outer loop over candidate organs; each inner recordset is opened per candidate, and
            ' the loop advances whether the organ was removed or left in place.
            Do Until lcdOrgaoRecordset.EOF

                'Verifica o Órgão possui orçamento.
                lSQL = String.Empty
                ' The parent is found by matching cdOrgaoPai against cdOrgao in the same year, and
                ' it must own at least one despesa for the child to be removed; a candidate under
                ' a parent without budget stays in place.
                lSQL = lSQL & " select O.cdOrgaoReduzido "
                lSQL = lSQL & " from Orgao O "
                lSQL = lSQL & " where O.dtAno = " & lcdOrgaoRecordset("dtAno").Value
                lSQL = lSQL & "   And O.cdOrgao = " & lcdOrgaoRecordset("cdOrgaoPai").Value
                lSQL = lSQL & "   And exists (select D.cdDespesa "
                lSQL = lSQL & "               from Despesa D "
                lSQL = lSQL & "               where D.dtAno = O.dtAno "
                lSQL = lSQL & "                 And D.cdOrgaoReduzido = O.cdOrgaoReduzido) "

                If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lOrgaoNaDespesaRecordSet) Then

                    supRollback()
                    GoTo Termina

                End If

                ' Only when the parent has budget lines are the child's links moved and the child
                ' deleted; otherwise the loop just advances.
                If Not lOrgaoNaDespesaRecordSet.EOF Then

                    ' Collects every link of the child in one result set tagged by TIPO: 1 for
                    ' ORGAOPROCESSO rows with the process PKID, 2 for ORGAOPESQUISA rows (research
                    ' number placed in the process columns, ID 0), 3 for INSCON_ORGAO rows when
                    ' that table exists. UNION also drops exact duplicate rows.
                    lSQL = "SELECT 1 AS TIPO, ORGAOPROCESSO.DTANOPROCESSO, ORGAOPROCESSO.NRPROCESSO, PL.PKID as ID_PROCESSO FROM ORGAOPROCESSO "
                    lSQL = lSQL & "INNER JOIN PROCESSOLICITATORIO PL ON pl.dtAnoProcesso = ORGAOPROCESSO.dtAnoProcesso "
                    lSQL = lSQL & "                                 And pl.cdTipoProcesso = ORGAOPROCESSO.cdTipoProcesso "
                    lSQL = lSQL & "                                 And pl.nrProcesso = ORGAOPROCESSO.nrProcesso "
                    lSQL = lSQL & " WHERE ORGAOPROCESSO.dtAnoProcesso = " & parExercicio
                    lSQL = lSQL & "   And ORGAOPROCESSO.cdOrgaoReduzido = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value
                    lSQL = lSQL & " UNION "
                    lSQL = lSQL & " SELECT 2 AS TIPO, DTANOPESQUISA, NRPESQUISA, 0 as ID_PROCESSO FROM ORGAOPESQUISA"
                    lSQL = lSQL & " WHERE DTANOPESQUISA = " & parExercicio
                    lSQL = lSQL & "   And cdOrgaoReduzido = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value

                    If lObrigacaoTransparencia Then
                        lSQL = lSQL & " UNION "
                        lSQL = lSQL & " SELECT 3 AS TIPO "
                        lSQL = lSQL & "         , PL.DTANOPROCESSO "
                        lSQL = lSQL & "         ,PL.NRPROCESSO "
                        lSQL = lSQL & "         ,PL.PKID AS ID_PROCESSO "
                        lSQL = lSQL & " FROM INSCON_ORGAO IO "
                        lSQL = lSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO  "
                        lSQL = lSQL & " INNER JOIN ORGAO O ON O.ID = IO.ID_ORGAO "
                        lSQL = lSQL & " WHERE O.cdOrgaoReduzido = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value
                        lSQL = lSQL & "     And O.dtAno = " & parExercicio
                    End If

                    If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lOrgaoProcessoRecordset) Then

                        supRollback()
                        GoTo Termina

                    End If

                    ' The parent row is loaded only when there are links to move; it supplies the
                    ' reduced code used for TIPO 1 and 2 and the ID used for TIPO 3.
                    If Not lOrgaoProcessoRecordset.EOF Then

                        lSQL = "SELECT cdOrgaoReduzido, ID FROM ORGAO"
                        lSQL = lSQL & " WHERE dtAno = " & lcdOrgaoRecordset("dtAno").Value
                        lSQL = lSQL & " And cdOrgao = '" & lcdOrgaoRecordset("cdOrgaoPai").Value & "'"
                        If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lOrgaoPaiRecordset) Then

                            supRollback()
                            GoTo Termina

                        End If

                        ' Each link row is handled according to its TIPO column in a single
                        ' forward pass.
                        Do Until lOrgaoProcessoRecordset.EOF

                            ' The parent may already be tied to the same process; then the child's
                            ' row is deleted so no duplicate appears, otherwise it is repointed to
                            ' the parent. Example: child 345 and parent 300 both on process 10 →
                            ' child row deleted; only the child on process 11 → row updated to
                            ' 300.
                            If lOrgaoProcessoRecordset("tipo").Value = 1 Then

                                lSQL = "SELECT DTANOPROCESSO FROM ORGAOPROCESSO "
                                lSQL = lSQL & " WHERE DTANOPROCESSO = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                lSQL = lSQL & "   AND NRPROCESSO = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                lSQL = lSQL & "   AND CDORGAOREDUZIDO = " & lOrgaoPaiRecordset("cdOrgaoReduzido").Value

                                If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lOrgaoExistenteRecordset) Then

                                    supRollback()
                                    GoTo Termina

                                End If

                                ' EOF here means the parent is not yet linked to this process.
                                If lOrgaoExistenteRecordset.EOF Then

                                    lSQL = "UPDATE ORGAOPROCESSO SET CDORGAOREDUZIDO = " & lOrgaoPaiRecordset("cdOrgaoReduzido").Value
                                    lSQL = lSQL & " WHERE DTANOPROCESSO = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                    lSQL = lSQL & "   AND NRPROCESSO = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                    lSQL = lSQL & "   AND CDORGAOREDUZIDO = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value
                                Else

                                    lSQL = "DELETE ORGAOPROCESSO "
                                    lSQL = lSQL & " WHERE DTANOPROCESSO = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                    lSQL = lSQL & "   And NRPROCESSO = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                    lSQL = lSQL & "   And CDORGAOREDUZIDO = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value

                                End If

                                ' Runs the UPDATE or DELETE chosen above; a True result aborts and
                                ' rolls back the whole batch.
                                If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then

                                    supRollback()
                                    GoTo Termina

                                End If

                                lOrgaoExistenteRecordset.Close()

                            ElseIf lOrgaoProcessoRecordset("tipo").Value = 2 Then

                                ' Same merge-or-move rule as the process branch, applied to
                                ' price-research links keyed by research year and number.
                                lSQL = "SELECT DTANOPESQUISA FROM ORGAOPESQUISA "
                                lSQL = lSQL & " WHERE DTANOPESQUISA = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                lSQL = lSQL & "   And NRPESQUISA = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                lSQL = lSQL & "   And CDORGAOREDUZIDO = " & lOrgaoPaiRecordset("cdOrgaoReduzido").Value

                                If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lOrgaoExistenteRecordset) Then

                                    supRollback()
                                    GoTo Termina

                                End If

                                If lOrgaoExistenteRecordset.EOF Then

                                    lSQL = "UPDATE ORGAOPESQUISA SET CDORGAOREDUZIDO = " & lOrgaoPaiRecordset("cdOrgaoReduzido").Value
                                    lSQL = lSQL & " WHERE DTANOPESQUISA = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                    lSQL = lSQL & "   And NRPESQUISA = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                    lSQL = lSQL & "   And CDORGAOREDUZIDO = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value
                                Else

                                    lSQL = "DELETE ORGAOPESQUISA "
                                    lSQL = lSQL & " WHERE DTANOPESQUISA = " & lOrgaoProcessoRecordset("DtAnoProcesso").Value
                                    lSQL = lSQL & "   And NRPESQUISA = " & lOrgaoProcessoRecordset("NrProcesso").Value
                                    lSQL = lSQL & "   And CDORGAOREDUZIDO = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value

                                End If

                                If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then

                                    supRollback()
                                    GoTo Termina

                                End If

                                lOrgaoExistenteRecordset.Close()

                            ElseIf lOrgaoProcessoRecordset("tipo").Value = 3 Then

                                ' INSCON links are keyed by IDs rather than reduced codes, so the
                                ' adjustment is delegated with the process PKID, the parent's ID
                                ' and the child's ID; a False result aborts the whole run.
                                If Not funAjustaInscon_Orgao(lOrgaoProcessoRecordset("ID_PROCESSO").Value,
                                                             lOrgaoPaiRecordset("ID").Value,
                                                             lcdOrgaoRecordset("ID").Value,
                                                             pMenu) Then

                                    supRollback()
                                    GoTo Termina

                                End If

                            End If

                            lOrgaoProcessoRecordset.MoveNext()

                        Loop

                        lOrgaoPaiRecordset.Close()

                    End If

                    ' The organ row is deleted only after all its links were moved or dropped, so
                    ' no link is left pointing at a removed reduced code.
                    lSQL = "DELETE ORGAO WHERE DTANO = " & lcdOrgaoRecordset("dtAno").Value
                    lSQL = lSQL & " And CDORGAOREDUZIDO = " & lcdOrgaoRecordset("cdOrgaoReduzido").Value
                    If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then

                        supRollback()
                        GoTo Termina

                    End If

                    ' The log entry carries the organ code, parent code, description and the text
                    ' of the DELETE that was run.
                    supLogAtualizacao _
                        (parOpcao,
                         "Remoção de Orgao de terceiro nivel sem despesa. Orgao:" _
                                     & lcdOrgaoRecordset("cdOrgao").Value _
                                     & ", OrgaoPai:" _
                                     & lcdOrgaoRecordset("cdOrgaoPai").Value _
                                     & ", Descricao:" _
                                     & lcdOrgaoRecordset("NaOrgao").Value & " # " _
                                     & lSQL)

                    ' lOrgaoProcessoRecordset is opened only in this branch, so it is closed
                    ' inside it.
                    lOrgaoProcessoRecordset.Close()

                End If

                lOrgaoNaDespesaRecordSet.Close()

                lcdOrgaoRecordset.MoveNext()

            Loop

            lcdOrgaoRecordset.Close()

            ' A single commit covers the whole batch; reaching it means no query reported a
            ' failure.
            supCommitTrans()

            fugRemoveOrgao = True

        Catch ex As Exception

            ' Unexpected exceptions also undo the whole batch and show the translated error; the
            ' function then returns False.
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

Termina:

    End Function

    ''' <summary>
    ''' Moves or drops the INSCON_ORGAO rows of one process that point at the removed organ. When
    ''' the parent has no row for the process, each child row is loaded into clsDAO_INSCON_ORGAO,
    ''' its ID_ORGAO set to the parent and saved through Grava; when the parent already has one, the
    ''' child's occurrences and then the row itself are deleted. It runs inside the caller's
    ''' transaction and does no rollback of its own.
    ''' </summary>
    Private Function funAjustaInscon_Orgao(ByVal parIDProcesso As Long, ByVal parIDOrgaoPai As Long, ByVal parIDOrgaoRemover As Long, ByVal pMenu As Object) As Boolean

        Dim lSQL As String

        Dim lInsconOrgaoDAO As New clsDAO_INSCON_ORGAO

        Dim lInsconOrgaoPaiRecordSet As VBLibrary.DAORecordset
        Dim lInsconOrgaoRecordSet As VBLibrary.DAORecordset

        ' Queried once before the loop; its EOF state decides for every child row whether to
        ' repoint or delete.
        lSQL = "SELECT ID FROM INSCON_ORGAO"
        lSQL = lSQL & " WHERE ID_PROCESSOLICITATORIO = " & parIDProcesso
        lSQL = lSQL & "   AND ID_ORGAO = " & parIDOrgaoPai

        If supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lInsconOrgaoPaiRecordSet) Then GoTo ErrorHandler

        lSQL = " SELECT ID FROM  INSCON_ORGAO "
        lSQL = lSQL & " WHERE ID_PROCESSOLICITATORIO = " & parIDProcesso
        lSQL = lSQL & " AND ID_ORGAO = " & parIDOrgaoRemover

        Call Global.[AS].Comum.clsSQL.Consulta(lSQL, lInsconOrgaoRecordSet, 0)

        Do Until lInsconOrgaoRecordSet.EOF

            ' The same DAO instance is reused for each row; InicializaPorID loads the current row
            ' before it is changed or removed.
            lInsconOrgaoDAO.InicializaPorID(lInsconOrgaoRecordSet("ID").Value)

            If lInsconOrgaoPaiRecordSet.EOF Then

                lInsconOrgaoDAO.ID_ORGAO = parIDOrgaoPai
                lInsconOrgaoDAO.Grava(pMenu, False, "")

            Else

                ' Occurrences are removed before the INSCON_ORGAO row they belong to.
                clsDAO_INSCON_ORGAO_OCORRENCIA.Exclui(lInsconOrgaoDAO.ID)
                clsDAO_INSCON_ORGAO.Exclui(lInsconOrgaoDAO.ID)

            End If

            lInsconOrgaoRecordSet.MoveNext()

        Loop

        Return True

ErrorHandler:
        Return False

    End Function

    ''' <summary>
    ''' Returns a status code rather than a flag: 0 when there is nothing to check or no overdue
    ''' debt, -1 (True stored in a Short) when an overdue debit exists, 99 when
    ''' parExisteFornecedorAR is set and the CPF/CNPJ is absent from CADASTRO, and 9999 when
    ''' ARCETIL.INI could not open the database. Errors show a message and keep the code set so far.
    ''' </summary>
    Public Function funVerificaDebitosARcetil(ByVal parnrCgcCpf As String, Optional ByVal parExisteFornecedorAR As Boolean = False, Optional ByVal parCaminhoAR As String = "") As Short

        Dim ARCETIL As VBLibrary.DAODatabase
        Dim lArcetilRecordset As VBLibrary.DAORecordset

        On Error GoTo Trata_Erro

        Dim lCaminhoINI As String = ""
        Dim lSQL As String = ""

        funVerificaDebitosARcetil = 0

        ' Path resolution order: an explicit parCaminhoAR wins; otherwise a non-desktop
        ' environment uses the application folder and a desktop one reads parameter
        ' dsCaminhoARcetil.
        If Trim(parCaminhoAR) = "" Then
            If Not supAmbienteDesktop() Then
                lCaminhoINI = supCaminhoAplicacao()
            Else
                lCaminhoINI = funLeParametro("dsCaminhoARcetil")
            End If
        Else
            lCaminhoINI = parCaminhoAR
        End If

        ' With no folder the check is skipped and 0 returned without any message.
        If Trim(lCaminhoINI) = "" Then Exit Function

        ' A blank CPF/CNPJ likewise returns 0.
        If Trim(parnrCgcCpf) = "" Then Exit Function

        Dim lCgcCpf As Decimal
        ' NumberStyles.None accepts digits only, so a masked value such as 123.456.789-09 fails
        ' and returns 0; callers must pass bare digits. The Decimal is printed with the invariant
        ' culture so no separator reaches the SQL, and leading zeros drop out, e.g. 01234567890
        ' becomes 1234567890.
        If Not Decimal.TryParse(Trim(parnrCgcCpf), System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, lCgcCpf) Then Exit Function
        Dim lCgcCpfSQL As String = lCgcCpf.ToString(System.Globalization.CultureInfo.InvariantCulture)

        ' A backslash is added only when the folder does not already end with one, so C:\AR and
        ' C:\AR\ both lead to C:\AR\ARCETIL.INI.
        If Not supAbreBancoDadosODBC(lCaminhoINI & If(Right(lCaminhoINI, 1) = "\", "", "\") & "ARCETIL.INI", "ODBC32", ARCETIL) Then

            ' 9999 lets callers tell an unreachable database apart from a clean result.
            funVerificaDebitosARcetil = 9999
            supSMsgBox(
                $"Não foi possível efetuar a abertura do banco de dados do {"GARMETIX"} AR." & vbCrLf & vbCrLf &
                "Verifique o arquivo de inicialização ARCETIL.INI na pasta " & lCaminhoINI & ".",
                vbExclamation + vbOKOnly)

            Exit Function

        End If

        ' Optional existence check: a CPF/CNPJ missing from CADASTRO returns 99 before the debt
        ' query runs.
        If parExisteFornecedorAR Then
            lSQL = "SELECT NRCGCCPF FROM CADASTRO WHERE NRCGCCPF = " & lCgcCpfSQL
            If supCreateRecordset(lSQL, 512, glbDatabase, ARCETIL, TipoRecordset.rsOpenForwardOnly, 2, lArcetilRecordset) Then GoTo Termina

            If lArcetilRecordset.EOF Then
                funVerificaDebitosARcetil = 99
                GoTo Termina
            End If

            lArcetilRecordset.Close()
        End If

        ' An overdue debt is any parcel with stparcela 1, 2 or 3 and a due date before today for a
        ' register carrying this CPF/CNPJ; TOP 1 is enough because only existence matters. The
        ' NOLOCK hints read without taking shared locks.
        lSQL = "SELECT TOP 1 Debito.cdTipoCadastro "
        lSQL = lSQL & "  FROM Debito (NOLOCK) INNER JOIN Cadastro (NOLOCK)"
        lSQL = lSQL & "    ON Debito.nrCadastro = Cadastro.nrCadastro"
        lSQL = lSQL & "   And Debito.cdTipoCadastro = Cadastro.cdTipoCadastro"
        lSQL = lSQL & "  LEFT JOIN CONTRIBUINTE C (NOLOCK) "
        lSQL = lSQL & "    ON C.cdContribuinte = Cadastro.cdContribuinte"
        lSQL = lSQL & " WHERE Cadastro.nrCgcCpf = " & lCgcCpfSQL
        lSQL = lSQL & "   And stparcela in (1,2,3)"
        lSQL = lSQL & " And dtVencimento < " & fugAjustaCampoSQL(Today, enuContainerDataType.Date, True)

        If supCreateRecordset(lSQL, 512, glbDatabase, ARCETIL, TipoRecordset.rsOpenForwardOnly, 2, lArcetilRecordset) Then GoTo Termina

        ' Assigning True to the Short result stores -1.
        If Not lArcetilRecordset.EOF Then funVerificaDebitosARcetil = True

Termina:

        ' Cleanup ignores errors because on some paths the recordset or the database was never
        ' opened before the jump here.
        On Error Resume Next

        lArcetilRecordset.Close()

        ARCETIL.Close()

        Exit Function

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function

    ''' <summary>
    ''' Decides whether the global judgement level may be used: a single supplier must cover every
    ''' item of the notice. Example: one supplier with 5 of 5 items gives True; two suppliers, or
    ''' one with 4 of 5, gives False plus an optional warning. When no rows exist at all the rule is
    ''' not applied and True is returned.
    ''' </summary>
    Public Function funNivelJulgTCERS(ByVal pIdProcesso As Integer, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short,
                                      ByVal pQuantidadeItensEdital As Integer, ByVal pApresentaMensagem As Boolean) As Boolean

        ' Credentialing public calls take this path and return from inside it, never reaching the
        ' proposal count below.
        If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) Then

            Using lQuery As New clsQuery("", Nothing)

                lQuery.Append(" SELECT ID_PROPONENTE, COUNT(*) AS Quantidade ")
                lQuery.Append(" FROM VW_CREDENCIAMENTO_ITEM_ATUAL ")
                lQuery.Append(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0} ", pIdProcesso))
                ' Only occurrences of type CREDENCIAMENTO count, so other occurrence kinds in the
                ' view do not change the totals.
                lQuery.Append(String.Format("   AND CODIGO_TIPO_OCORRENCIA = {0} ", CShort(enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)))
                lQuery.Append(" GROUP BY ID_PROPONENTE ")
                lQuery.Open("", -1)

                If lQuery.HasRecords Then
                    If lQuery.RecordCount = 1 And lQuery.Field("Quantidade").AsInteger = pQuantidadeItensEdital Then
                        Return True
                    Else
                        If pApresentaMensagem Then
                            supSMsgBox($"Conforme regra do TCE/RS, para utilizar o Tipo de Nível de Julgamento Global, é necessário que um único fornecedor esteja credenciado para todos os itens do processo.", vbExclamation + vbOKOnly)
                        End If
                        Return False
                    End If
                End If

            End Using

            ' No credentialed rows at all: the rule is not enforced.
            Return True

        End If

        Using lQuery As New clsQuery("", Nothing)

            lQuery.Append(" SELECT cdFornecedor, COUNT(*) AS Quantidade ")
            lQuery.Append(" FROM PROPOSTA ")
            lQuery.Append(String.Format(" WHERE dtAnoProcesso = {0} ", pAnoProcesso))
            lQuery.Append(String.Format("   AND cdTipoProcesso = {0} ", pCodigoTipoProcesso))
            lQuery.Append(String.Format("   AND nrProcesso = {0} ", pNumeroProcesso))
            ' Only winning proposals count, grouped per supplier, so each group's count is the
            ' number of items that supplier won; RecordCount is then the number of distinct
            ' winners.
            lQuery.Append("   AND inVencedor = 'S' ")
            lQuery.Append(" GROUP BY cdFornecedor ")
            lQuery.Open("", -1)

            If lQuery.HasRecords Then
                If lQuery.RecordCount = 1 And lQuery.Field("Quantidade").AsInteger = pQuantidadeItensEdital Then
                    Return True
                Else
                    If pApresentaMensagem Then
                        supSMsgBox($"Conforme regra do TCE/RS, para utilizar o Tipo de Nível de Julgamento Global, é necessário que um único fornecedor seja vencedor de todos os itens do processo.", vbExclamation + vbOKOnly)
                    End If
                    Return False
                End If
            End If

        End Using

        Return True

    End Function

    ''' <summary>
    ''' In-memory counterpart of funNivelJulgTCERS working on the loaded proposal array. The rule
    ''' applies only when glbPrefeitura.UF is 21, the combo has a selected item whose ItemData is
    ''' MenorPrecoGlobal and there is more than one proposal; otherwise True. pMensagem is set only
    ''' when False is returned.
    ''' </summary>
    Public Function TipoNivelJulgamentoValido(ByVal pTipoNivelJulgamento As SUControls.ISUComboBox, ByVal pProposta() As glbProposta, ByRef pMensagem As String) As Boolean

        If Global.[AS].Comum.modXLIB.glbPrefeitura.UF = 21 AndAlso pTipoNivelJulgamento.ListCount > 0 AndAlso pTipoNivelJulgamento.ListIndex > -1 AndAlso pTipoNivelJulgamento.ItemData(pTipoNivelJulgamento.ListIndex) = enuTP_NIVEL_JULGAMENTO.MenorPrecoGlobal AndAlso pProposta.Count > 1 Then

            Dim CodigoFornecedorVencedor As Integer = 0

            ' Scanning starts at index 1, so element 0 is never examined. The first winner seen is
            ' remembered and a later winner with another supplier code fails the rule. Example:
            ' winners 10, 10, 12 → at 12 the stored 10 is non-zero, so False.
            For I As Integer = 1 To UBound6(pProposta, 1)

                If CodigoFornecedorVencedor <> pProposta(I).cdFornecedor And pProposta(I).inVencedor = "S" Then

                    If CodigoFornecedorVencedor > 0 Then

                        pMensagem = $"Conforme regra do TCE/RS, para utilizar o Tipo de Nível de Julgamento Global, é necessário que um único fornecedor seja vencedor de todos os itens do processo."
                        Return False

                    End If

                    CodigoFornecedorVencedor = pProposta(I).cdFornecedor

                End If

            Next

            Return True

        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the earliest DATA_INICIO_VIGENCIA of LIMITE_VALOR_TCE as text, used as the AUDESP
    ''' cut-off. An empty table returns a far-past sentinel and warns; a failed query only restores
    ''' the default mouse pointer and the result stays Nothing.
    ''' </summary>
    Public Function fugCarregaDataCorte_AUDESP() As String

        Dim lLeiArtigoRS As VBLibrary.DAORecordset

        Try

            If supCreateRecordset _
                    ("SELECT TOP 1 DATA_INICIO_VIGENCIA FROM LIMITE_VALOR_TCE ORDER BY DATA_INICIO_VIGENCIA ASC",
                     0,
                     glbDatabase,
                     glbDataBaseODBC,
                     TipoRecordset.rsOpenForwardOnly,
                     glbPlataforma,
                     lLeiArtigoRS) Then

                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Else

                If Not lLeiArtigoRS.EOF Then

                    fugCarregaDataCorte_AUDESP = lLeiArtigoRS("DATA_INICIO_VIGENCIA").Value

                Else

                    fugCarregaDataCorte_AUDESP = "01/01/1900"

                    supSMsgBox("Não possível localizar o parâmetro de AUDESP.", vbExclamation + vbOKOnly)

                    GoTo Termina

                End If

                lLeiArtigoRS.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' True means the supplier may be deleted: no NF-e was issued under its name and no NFS-e names
    ''' it as provider. Matching uses the supplier name text, not a code, with single quotes doubled
    ''' for the SQL literal. An unknown supplier code or a failed lookup leaves the result True, and
    ''' each hit shows its own message.
    ''' </summary>
    Public Function funPossuiFornecedorNota(ByVal parcdFornecedor As Integer, ByVal parDatabase As VBLibrary.DAODatabase, ByVal parDatabaseODBC As VBLibrary.DAODatabase) As Boolean

        Dim lSQL As String
        Dim lNotaRecordSet As VBLibrary.DAORecordset
        Dim lFornecedorRecordSet As VBLibrary.DAORecordset

        Dim lnumeroNota As String = ""

        Try

            ' Starts as True so every early exit allows deletion unless a note was already found.
            funPossuiFornecedorNota = True

            If supCreateRecordset("Select nmFornecedor From FORNECEDOR Where cdfornecedor = " & parcdFornecedor, 0,
                    parDatabase, parDatabaseODBC,
                    TipoRecordset.rsOpenForwardOnly,
                    glbPlataforma, lFornecedorRecordSet) Then

                GoTo Termina

            End If

            If Not lFornecedorRecordSet.EOF Then

                ' Names are compared as whole text, so only an exact match with the emitter's
                ' company name is found.
                lSQL = "Select NR_NFE From NFE Where NM_RAZAO_SOCIAL_EMIT = '" & Replace(lFornecedorRecordSet("nmFornecedor").Value & "", "'", "''") & "'"
                If supCreateRecordset(lSQL, 0,
                    parDatabase, parDatabaseODBC,
                    TipoRecordset.rsOpenForwardOnly,
                        glbPlataforma,
                        lNotaRecordSet) Then

                    GoTo Termina

                End If

                If Not lNotaRecordSet.EOF Then

                    lnumeroNota = lNotaRecordSet("NR_NFE").Value

                    ' The NF-e number is shown in groups of four characters; Mid past the end
                    ' yields an empty string, so a 44-character key gives eleven groups and a
                    ' shorter value simply ends with empty groups.
                    supSMsgBox("Este Fornecedor esta vinculado com a NF-e " & Mid(lnumeroNota, 1, 4) & " " & Mid(lnumeroNota, 5, 4) & " " & Mid(lnumeroNota, 9, 4) & " " &
                               Mid(lnumeroNota, 13, 4) & " " & Mid(lnumeroNota, 17, 4) & " " & Mid(lnumeroNota, 21, 4) & " " & Mid(lnumeroNota, 25, 4) & " " &
                               Mid(lnumeroNota, 29, 4) & " " & Mid(lnumeroNota, 33, 4) & " " & Mid(lnumeroNota, 37, 4) & " " & Mid(lnumeroNota, 41, 4) & ". Não é possível excluir.",
                               vbExclamation + vbOKOnly)

                    funPossuiFornecedorNota = False

                End If


                lNotaRecordSet.Close()

                If supCreateRecordset("Select NR_NFSE From NFSE Where DS_RAZAO_SOCIAL_PRESTADOR = '" & Replace(lFornecedorRecordSet("nmFornecedor").Value & "", "'", "''") & "'", 0,
                    parDatabase, parDatabaseODBC,
                    TipoRecordset.rsOpenForwardOnly,
                    glbPlataforma,
                    lNotaRecordSet) Then

                    GoTo Termina

                End If

                If Not lNotaRecordSet.EOF Then

                    supSMsgBox("Este Fornecedor esta vinculado com a NFS-e " & lNotaRecordSet("NR_NFSE").Value & ". Não é possível excluir.",
                               vbExclamation + vbOKOnly)
                    funPossuiFornecedorNota = False
                End If

                lNotaRecordSet.Close()

            End If

            lFornecedorRecordSet.Close()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

Termina:

    End Function

    ''' <summary>
    ''' Deletes one phase row of a process and, for SP when the phase removed is Publicacao, sets
    ''' the PROCESSOAUDESP record back to ID_CONCLUIDO 'N'. The untyped parameters are concatenated
    ''' as given, so they must already be numeric.
    ''' </summary>
    Public Sub ExcluiFaseProcesso(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso, ByVal pcdFaseProcesso)

        Try

            ' Nothing is quoted in this text, so each key must be a plain number.
            glbSQL = "DELETE FROM FaseProcesso WHERE dtAnoProcesso=" & pdtAnoProcesso

            glbSQL = glbSQL & " and nrProcesso=" & pNrProcesso

            glbSQL = glbSQL & " and cdTipoProcesso=" & pcdTipoProcesso

            glbSQL = glbSQL & " and cdFaseProcesso=" & pcdFaseProcesso

            ' On failure the sub returns at once and the AUDESP reset is skipped.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then

                Exit Sub

            End If

            If (Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF = "SP" And pcdFaseProcesso = enuFaseProcesso.Publicacao) Then

                ' Nothing concatenated with & acts as an empty string, so the UPDATE text starts
                ' fresh; the vbCr separators only break lines.
                glbSQL = Nothing
                glbSQL = glbSQL & vbCr & " UPDATE PROCESSOAUDESP SET ID_CONCLUIDO = 'N' "
                glbSQL = glbSQL & vbCr & " WHERE DT_ANO_PROCESSO = " & pdtAnoProcesso
                glbSQL = glbSQL & vbCr & " AND CD_TIPO_PROCESSO = " & pcdTipoProcesso
                glbSQL = glbSQL & vbCr & " AND NR_PROCESSO = " & pNrProcesso

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then

                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the inRegistroPreco column of the process, or 0 when the query fails or no process
    ''' matches. Val keeps only the leading number of parNrProcesso, e.g. 15A gives 15.
    ''' </summary>
    Public Function funProcuraInRegistroPreco(ByVal pardtAnoProcesso, ByVal parNrProcesso, ByVal parTpProcesso) As Short

        Dim lSnapShot As VBLibrary.DAORecordset

        Try

            funProcuraInRegistroPreco = 0

            If supCreateRecordset("SELECT inRegistroPreco FROM ProcessoLicitatorio " &
                           " WHERE dtAnoProcesso = " & pardtAnoProcesso &
                             " AND nrProcesso = " & Val(parNrProcesso) &
                             " AND cdTipoProcesso = " & parTpProcesso, 0,
                           glbDatabase, glbDataBaseODBC,
                           TipoRecordset.rsOpenForwardOnly,
                           glbPlataforma,
                           lSnapShot) Then GoTo Termina

            If Not lSnapShot.EOF Then

                funProcuraInRegistroPreco = lSnapShot("inRegistroPreco").Value

            End If

            lSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' Records a phase by deleting any existing row for that phase and inserting it again at the
    ''' next order number. Because the delete runs first, the order is computed from the remaining
    ''' phases. Example: phases at orders 1, 2, 3 with the order-3 phase re-recorded → deleted, max
    ''' becomes 2, new order 3; had it been at order 1 it would move to 4. Success returns -1.
    ''' </summary>
    Public Function funGravaFaseProcesso(ByVal pdtAnoProcesso As Object, ByVal pNrProcesso As Object, ByVal pcdTipoProcesso As Short, ByVal pcdFaseProcesso As Short, ByVal pdtFaseProcesso As String, Optional ByVal pGrava As Short = 0) As Short

        On Error GoTo Trata_Erro

        funGravaFaseProcesso = 0

        If supCreateRecordset(" DELETE FROM FASEPROCESSO " &
                       "  WHERE dtAnoProcesso =" & pdtAnoProcesso &
                       "    AND nrProcesso =" & pNrProcesso &
                       "    AND cdTipoProcesso =" & pcdTipoProcesso &
                       "    AND cdFaseProcesso = " & pcdFaseProcesso, 0,
                       glbDatabase, glbDataBaseODBC,
                       TipoRecordset.rsOpenDynamic,
                       glbPlataforma) Then GoTo Termina

        ' The next order is computed while this INSERT text is built, after the DELETE above ran;
        ' the date goes between # delimiters, so pdtFaseProcesso must be text the database accepts
        ' in such a literal.
        If supCreateRecordset("INSERT INTO FaseProcesso ( " &
                       " dtAnoProcesso, " &
                       " nrProcesso, " &
                       " cdTipoProcesso, " &
                       " nrOrdemFase, " &
                       " cdFaseProcesso, " &
                       " dtFaseProcesso " &
                       " ) VALUES ( " & pdtAnoProcesso &
                       ", " & pNrProcesso &
                       ", " & pcdTipoProcesso &
                       ", " & ProcuraProximaOrdemFase(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) &
                       ", " & pcdFaseProcesso &
                       ", #" & pdtFaseProcesso & "#" &
                       ")", 0,
                       glbDatabase, glbDataBaseODBC,
                       TipoRecordset.rsOpenDynamic,
                       glbPlataforma) Then GoTo Termina

        funGravaFaseProcesso = True

        Exit Function

Termina:

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function

    ''' <summary>
    ''' Orders the process's phases from highest nrOrdemFase down and adds one to the first; a
    ''' process with no phases starts at 1. Example: orders 1, 2, 5 give 6. On query failure the
    ''' result stays 0.
    ''' </summary>
    Public Function ProcuraProximaOrdemFase(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso) As Short

        Dim lSnapShot As VBLibrary.DAORecordset

        Try

            glbSQL = "SELECT nrOrdemFase FROM FaseProcesso "
            glbSQL = glbSQL & " WHERE dtAnoProcesso =" & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso =" & pNrProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & " ORDER BY nrOrdemFase DESC"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, lSnapShot) Then GoTo Termina

            If lSnapShot.RecordCount > 0 Then

                ProcuraProximaOrdemFase = lSnapShot("nrOrdemFase").Value + 1

            Else

                ProcuraProximaOrdemFase = 1

            End If

            lSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' True only when the research row exists and inReqNecessidade equals -1, the value a stored
    ''' True takes; 0, other values, a missing row or a failed query give False. The year is widened
    ''' with CInt and the number passed through Val before concatenation.
    ''' </summary>
    Public Function funVerificaRequisicaoNecessidade(ByVal parNrProcesso As Integer, ByVal pardtAnoProcesso As Short) As Boolean

        Dim lRequisicaoNecessidade As VBLibrary.DAORecordset

        Try

            funVerificaRequisicaoNecessidade = False

            If supCreateRecordset("SELECT inReqNecessidade FROM ProcessoPesquisa WHERE dtAnoPesquisa = " & CInt(pardtAnoProcesso) &
                                     " AND nrPesquisa = " & Val(parNrProcesso), 0,
                                   glbDatabase, glbDataBaseODBC,
                                   TipoRecordset.rsOpenForwardOnly,
                                   glbPlataforma,
                                   lRequisicaoNecessidade) Then

                GoTo Termina

            End If

            If Not lRequisicaoNecessidade.EOF Then

                If lRequisicaoNecessidade("inReqNecessidade").Value = -1 Then

                    funVerificaRequisicaoNecessidade = True

                End If

            End If

            lRequisicaoNecessidade.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' Typed view of a late-bound object: the return performs an implicit conversion that throws
    ''' InvalidCastException when the object is of another type and passes Nothing through. The
    ''' other C-prefixed helpers in this module work the same way for their own types.
    ''' </summary>
    Public Function CContainer(ByVal parObject As Object) As SULibrary.clsContainer

        Return parObject

    End Function

    Public Function CROTEIRO_TIPO_ANEXO(ByVal parObject As Object) As clsROTEIROTIPOANEXO

        Return parObject

    End Function

    Public Function CROTEIRO_FUNC_TIPO_ANEXO(ByVal parObject As Object) As clsROTEIROFUNCTIPOANEXO

        Return parObject

    End Function

    ''' <summary>
    ''' Strips '.', '/' and '-' one character at a time, but only when the value contains a dot;
    ''' without a dot it is returned untouched even if it holds '/' or '-'. Example: 123.456.789-09
    ''' → 12345678909, while 1234567-8 stays as it is.
    ''' </summary>
    Public Function FunTiraMascaraCPFCNPJ(ByVal parValor) As Object

        Dim lContador As Short

        FunTiraMascaraCPFCNPJ = parValor

        If InStr(parValor, ".") <> 0 Then

            FunTiraMascaraCPFCNPJ = ""

            For lContador = 1 To Len6(parValor)

                ' Right(Left(x, n), 1) is the n-th character of the value.
                If Right(Left(parValor, lContador), 1) <> "." Then

                    If Right(Left(parValor, lContador), 1) <> "/" Then

                        If Right(Left(parValor, lContador), 1) <> "-" Then

                            FunTiraMascaraCPFCNPJ = FunTiraMascaraCPFCNPJ & Right(Left(parValor, lContador), 1)

                        End If

                    End If

                End If

            Next

        End If

    End Function

    ''' <summary>
    ''' Chooses the mask by length: more than 11 characters is taken as a CNPJ with the 18-character
    ''' mask, otherwise as a CPF with the 14-character mask. Example: 12345678901 → 123.456.789-01.
    ''' The value 0 leaves the field untouched, and the representative name goes into Description
    ''' only when not blank.
    ''' </summary>
    Public Sub subFormataCPFCPNJ(ByVal parCNPJCPF As String, ByVal parNmRepresentate As String, ByVal parCampo As SUMask)

        If parCNPJCPF <> "0" Then

            If Len6(parCNPJCPF) > 11 Then

                parCampo.MaxLength = 18
                parCampo.Text = Format6(parCNPJCPF, "00\.000\.000/0000-00", 0, 0)

            Else

                parCampo.MaxLength = 14
                parCampo.Text = Format6(parCNPJCPF, "000\.000\.000\-00", 0, 0)

            End If


            If Trim(parNmRepresentate) <> vbNullString Then parCampo.Description = Trim(parNmRepresentate)

        End If

    End Sub

    ''' <summary>
    ''' Same formatting as subFormataCPFCPNJ, but the mask follows parPessoaFisica instead of the
    ''' length, so the value always gets the mask of its declared person type.
    ''' </summary>
    Public Sub subFormataCPFCPNJTipo(ByVal parCNPJCPF As String, ByVal parNmRepresentate As String, ByVal parCampo As SUMask, ByVal parPessoaFisica As Boolean)

        If parCNPJCPF <> "0" Then

            If parPessoaFisica Then

                parCampo.MaxLength = 14

                parCampo.Text = Format6(parCNPJCPF, "000\.000\.000\-00", 0, 0)

            Else

                parCampo.MaxLength = 18

                parCampo.Text = Format6(parCNPJCPF, "00\.000\.000/0000-00", 0, 0)

            End If

            If Trim(parNmRepresentate) <> "" Then parCampo.Description = Trim(parNmRepresentate)

        End If

    End Sub

    ''' <summary>
    ''' Accepts years from cAnoMinimo up to the current year plus 500, with one exception: 0 passes
    ''' when the municipality's state is SC. Messages are optional through parExibirMensagem.
    ''' </summary>
    Public Function fugValidaAno(ByVal parAno As Integer, Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try

            fugValidaAno = False

            Const cAnoMinimo As Short = 1753

            ' The SC exception is tested first, so 0 is accepted there without reaching the range
            ' tests.
            If parAno = 0 And glbPrefeitura.sgUF = "SC" Then

                fugValidaAno = True

                GoTo Termina

            End If

            If parAno < cAnoMinimo Then

                If parExibirMensagem Then

                    supSMsgBox("O ano não pode ser menor que " & cAnoMinimo & ".", vbExclamation + vbOKOnly)

                End If

                GoTo Termina

            End If

            ' The upper limit is recomputed from Today on every call; a year 501 beyond the
            ' current one fails with a message naming the limit.
            If parAno > Year(Today) + 500 Then

                If parExibirMensagem Then

                    supSMsgBox("O ano não pode ser maior que " & Year(Today) + 500 & ".", vbExclamation + vbOKOnly)

                End If

                GoTo Termina

            End If

            fugValidaAno = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' Valid range is 1 to 12 inclusive; 0, negatives and 13 or more fail, with an optional
    ''' message.
    ''' </summary>
    Public Function fugValidaMes(ByVal parMes As Short, Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try

            fugValidaMes = False

            If parMes <= 0 Or parMes > 12 Then

                If parExibirMensagem Then

                    supSMsgBox("Mês inválido.", vbExclamation + vbOKOnly)

                End If

                GoTo Termina

            End If

            fugValidaMes = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

Termina:

    End Function

    ''' <summary>
    ''' Treats Nothing and any numeric value equal to zero as zero; a value IsNumeric6 rejects gives
    ''' False. The comparison is late-bound, so a numeric string such as 0 also counts.
    ''' </summary>
    Public Function IsZero(ByVal parValue As Object) As Boolean

        Return parValue Is Nothing OrElse (IsNumeric6(parValue) AndAlso parValue = 0)

    End Function

    ''' <summary>
    ''' Checks that a new expedition date keeps modality numbering chronological across the gestora
    ''' units sharing a sequence; returns an empty string when valid or the check is off, else a
    ''' message. It takes the latest date among lower numbers and the earliest among higher ones,
    ''' and the new date must lie between them. Example: number 3 on day 10, number 7 on day 20; a
    ''' new number 5 dated day 8 or day 25 gets a message.
    ''' </summary>
    Public Function funVerificaSequenciaCronologicaModalidade(ByVal parTpProcesso As Short, ByVal parTpModalidade As Short, ByVal parNrProcesso As Integer, ByVal parNrModalidade As Integer, ByVal parAnoProcesso As Short, ByVal parDtExpedicao As Date, ByVal parcdUG As Short) As String

        Dim lSnapVerificaDatasMaximaEExpedicao As VBLibrary.DAORecordset
        Dim lProcessoCadastradoSNAP As VBLibrary.DAORecordset

        Dim cdTipoProcesso As Short

        Dim ldtExpedicaoMaxima As String = ""
        Dim ldtExpedicaoMinima As String = ""
        Dim lNrProcesso As String = ""
        Dim lNrModalidade As String = ""
        Dim lcdTipoProcesso As String = ""
        Dim lTipoProcesso As String = ""
        Dim lMensagem As String = ""
        Dim lUGs As String = ""

        Try

            ' Units in direct sequence mode use the list from funRetornaUGsSequenciaDireta;
            ' otherwise the latest PARAMETROSUGMODALIDADE row decides: idSequenciaPropria S limits
            ' the check to this unit, anything else adds this unit to that list.
            If modLCUG.funRetornaTipoUG(parAnoProcesso, parcdUG) = enuUGSequenciaCronologica.Direta Then
                lUGs = modLCUG.funRetornaUGsSequenciaDireta(parcdUG, parAnoProcesso, "PARAMETROSUGMODALIDADE", 0)
            Else

                glbSQL = "SELECT TOP 1 idSequenciaPropria FROM PARAMETROSUGMODALIDADE WHERE cdUnidadeGestora = " & parcdUG & " ORDER BY dtAno DESC"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      TipoRecordset.rsOpenForwardOnly,
                                      glbPlataforma, lSnapVerificaDatasMaximaEExpedicao) Then GoTo Termina

                If lSnapVerificaDatasMaximaEExpedicao.EOF Then

                    ' A unit without parameter rows returns this message, which callers receive as
                    ' a failed check.
                    funVerificaSequenciaCronologicaModalidade = "Não foi possível verificar a parametrização de sequência de numeração da Unidade Gestora."

                    GoTo Termina

                End If

                If lSnapVerificaDatasMaximaEExpedicao("idSequenciaPropria").Value = "S" Then

                    lUGs = parcdUG

                Else

                    lUGs = modLCUG.funRetornaUGsSequenciaDireta(parcdUG, parAnoProcesso, "PARAMETROSUGMODALIDADE", 0) & "," & parcdUG

                End If

            End If

            ' A dsValor of 0 in the general parameters switches the check off and the function
            ' returns an empty string.
            glbSQL = "SELECT dsValor " &
                     " FROM ParametrosGerais " &
                     "WHERE dsChave = 'inUsaControleCronologicoNaModalidade'"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma) Then GoTo Termina

            If glbSnapShot("dsValor").Value = 0 Then

                funVerificaSequenciaCronologicaModalidade = ""

                GoTo Termina

            End If

            ' Both dispensa kinds compare against stored codes 1 and 2 together, so their
            ' numbering is checked as one sequence; a type outside these four gets only the
            ' modality filter.
            If parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoLei Then

                lTipoProcesso = " AND cdTipoProcesso IN (1, 2)"

            ElseIf parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoArt Then

                lTipoProcesso = " AND cdTipoProcesso IN (1, 2)"

            ElseIf parTpProcesso = enuTipoProcesso.InexigibilidadeArt Then

                lTipoProcesso = " AND cdTipoProcesso IN (3)"

            ElseIf parTpProcesso = enuTipoProcesso.ModalidadeLicitatoria Then

                lTipoProcesso = " AND cdTipoProcesso = 4 "

            End If
            ' The modality filter is always appended, so only processes of the same modality are
            ' compared.
            lTipoProcesso = lTipoProcesso & " AND cdTipoModalidade = " & parTpModalidade


            lMensagem = ""

            ' Latest expedition among strictly lower modality numbers in the same year, types and
            ' units; with none, a far-past sentinel lets any date pass this side.
            glbSQL = "SELECT MAX(dtExpedicao) dtMaximaExpedicao"
            glbSQL = glbSQL & " FROM ProcessoLicitatorio "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & lTipoProcesso
            glbSQL = glbSQL & " AND nrModalidade < " & parNrModalidade
            glbSQL = glbSQL & " AND cdUnidadeGestora IN (" & lUGs & ")"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma) Then GoTo Termina

            If IsNull(glbSnapShot("dtMaximaExpedicao").Value) Then
                ldtExpedicaoMaxima = "01/01/1900"
            Else
                ldtExpedicaoMaxima = Format6(glbSnapShot("dtMaximaExpedicao").Value, "DD/MM/YYYY", 0, 0)
            End If

            glbSnapShot.Close()

            ' Earliest expedition among strictly higher numbers, under the same column alias; with
            ' none, a far-future sentinel lets any date pass this side.
            glbSQL = "SELECT MIN(dtExpedicao) dtMaximaExpedicao"
            glbSQL = glbSQL & " FROM ProcessoLicitatorio "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & lTipoProcesso
            glbSQL = glbSQL & " AND nrModalidade > " & parNrModalidade

            glbSQL = glbSQL & " AND cdUnidadeGestora IN (" & lUGs & ")"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma) Then GoTo Termina

            If IsNull(glbSnapShot("dtMaximaExpedicao").Value) Then
                ldtExpedicaoMinima = "31/12/2100"
            Else
                ldtExpedicaoMinima = Format6(glbSnapShot("dtMaximaExpedicao").Value, "DD/MM/YYYY", 0, 0)
            End If

            glbSnapShot.Close()

            ' A negative day difference means the new date precedes the latest lower-numbered one;
            ' the conflicting process is fetched by that exact date, lowest number first, to name
            ' it in the message.
            If DateDiff6("d", ldtExpedicaoMaxima, parDtExpedicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                glbSQL = "SELECT TOP 1 NRPROCESSO, NRMODALIDADE, CDTIPOPROCESSO FROM PROCESSOLICITATORIO "

                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
                glbSQL = glbSQL & lTipoProcesso
                ' The DD/MM/YYYY text kept for the message is reformatted to yyyy-mm-dd for the
                ' SQL literal.
                glbSQL = glbSQL & " AND DTEXPEDICAO = '" & Format6(ldtExpedicaoMaxima, "yyyy-mm-dd", 0, 0) & "'"
                glbSQL = glbSQL & " AND cdUnidadeGestora IN (" & lUGs & ")"
                glbSQL = glbSQL & " ORDER BY nrModalidade"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      TipoRecordset.rsOpenForwardOnly,
                                      glbPlataforma,
                                      lProcessoCadastradoSNAP) Then GoTo Termina

                If Not lProcessoCadastradoSNAP.EOF Then

                    ' When no row matches, the number fields keep their earlier values, empty on
                    ' the first check.
                    lNrProcesso = lProcessoCadastradoSNAP("NrProcesso").Value
                    lNrModalidade = lProcessoCadastradoSNAP("nrModalidade").Value
                    lcdTipoProcesso = lProcessoCadastradoSNAP("cdTipoProcesso").Value
                    cdTipoProcesso = lProcessoCadastradoSNAP("cdTipoProcesso").Value

                End If

                lProcessoCadastradoSNAP.Close()

                lMensagem = "O processo atual não poderá ser gravado, pois existe o processo (" & lNrProcesso & ") " & vbLf & vbCr

                ' The label names the kind of the conflicting process: for dispensa it follows the
                ' stored type of the process found, for the other types it follows the caller's
                ' own type and modality.
                If parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoLei Or
                   parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoArt Then

                    If cdTipoProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoLei Then

                        lMensagem = lMensagem & "Dispensa por Limite "
                    Else

                        lMensagem = lMensagem & "Dispensa por Justificativa "

                    End If

                ElseIf parTpProcesso = enuTipoProcesso.InexigibilidadeArt Then

                    lMensagem = lMensagem & "Dispensa por Inexigibilidade "

                ElseIf parTpProcesso = enuTipoProcesso.ModalidadeLicitatoria Then

                    If parTpModalidade = enuTipoModalidade.Concorrencia Then

                        lMensagem = lMensagem & "Concorrência (Normal, Registro de Preços ou Concessão) "

                    ElseIf parTpModalidade = enuTipoModalidade.TomadaPreco Then

                        lMensagem = lMensagem & "Tomada de Preço "

                    ElseIf parTpModalidade = enuTipoModalidade.Convite Then

                        lMensagem = lMensagem & "Convite "

                    ElseIf parTpModalidade = enuTipoModalidade.Concurso Then

                        lMensagem = lMensagem & "Concurso "

                    ElseIf parTpModalidade = enuTipoModalidade.Leilao Then

                        lMensagem = lMensagem & "Leilão "

                    ElseIf parTpModalidade = enuTipoModalidade.AlienacaoConcorrencia Then

                        lMensagem = lMensagem & "Alienação de Bens (Concorrência) "

                    ElseIf parTpModalidade = enuTipoModalidade.AlienacaoTomadaPreco Then

                        lMensagem = lMensagem & "Alienação de Bens (Tomada de Preço) "

                    ElseIf parTpModalidade = 8 Then

                        lMensagem = lMensagem & "Pregão "

                    End If

                End If

                ' The message quotes the bound date in DD/MM/YYYY form.
                lMensagem = lMensagem & "com número de modalidade menor (" & lNrModalidade & ") e data superior (" & ldtExpedicaoMaxima & ") já cadastrado. "
                lMensagem = lMensagem & "Operação Cancelada."

            End If

            ' Verificando se a data de expedição informada é maior que as registradas

            If DateDiff6("d", ldtExpedicaoMinima, parDtExpedicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                ' Here the conflicting process is the one on the earliest later date, highest
                ' number first. lMensagem is reassigned below, so when both bounds are broken only
                ' this second message is returned.
                glbSQL = "SELECT TOP 1 NRPROCESSO, NRMODALIDADE, CDTIPOPROCESSO, CDTIPOMODALIDADE  FROM PROCESSOLICITATORIO "

                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
                glbSQL = glbSQL & lTipoProcesso
                glbSQL = glbSQL & " AND DTEXPEDICAO = '" & Format6(ldtExpedicaoMinima, "yyyy-mm-dd", 0, 0) & "'"
                glbSQL = glbSQL & " AND cdUnidadeGestora IN (" & lUGs & ")"
                glbSQL = glbSQL & " ORDER BY nrModalidade DESC"

                If supCreateRecordset(glbSQL, 0,
                                      glbDatabase, glbDataBaseODBC,
                                      TipoRecordset.rsOpenForwardOnly,
                                      glbPlataforma,
                                      lProcessoCadastradoSNAP) Then GoTo Termina

                If Not lProcessoCadastradoSNAP.EOF Then

                    lNrProcesso = lProcessoCadastradoSNAP("NrProcesso").Value
                    lNrModalidade = lProcessoCadastradoSNAP("nrModalidade").Value
                    lcdTipoProcesso = lProcessoCadastradoSNAP("cdTipoProcesso").Value
                    cdTipoProcesso = lProcessoCadastradoSNAP("cdTipoProcesso").Value

                End If

                lProcessoCadastradoSNAP.Close()

                lMensagem = "O processo atual não poderá ser gravado, pois existe o processo (" & lNrProcesso & ") " & vbLf & vbCr

                If parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoLei Or
                   parTpProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoArt Then

                    If cdTipoProcesso = enuTipoProcesso.DispensaInexigibilidadeValorLancadoLei Then

                        lMensagem = lMensagem & "Dispensa por Limite "
                    Else

                        lMensagem = lMensagem & "Dispensa por Justificativa "

                    End If

                ElseIf parTpProcesso = enuTipoProcesso.InexigibilidadeArt Then

                    lMensagem = lMensagem & "Dispensa por Inexigibilidade "

                ElseIf parTpProcesso = enuTipoProcesso.ModalidadeLicitatoria Then

                    If parTpModalidade = enuTipoModalidade.Concorrencia Then

                        lMensagem = lMensagem & "Concorrência (Normal, Registro de Preços ou Concessão) "

                    ElseIf parTpModalidade = enuTipoModalidade.TomadaPreco Then

                        lMensagem = lMensagem & "Tomada de Preço "

                    ElseIf parTpModalidade = enuTipoModalidade.Convite Then

                        lMensagem = lMensagem & "Convite "

                    ElseIf parTpModalidade = enuTipoModalidade.Concurso Then

                        lMensagem = lMensagem & "Concurso "

                    ElseIf parTpModalidade = enuTipoModalidade.Leilao Then

                        lMensagem = lMensagem & "Leilão "

                    ElseIf parTpModalidade = enuTipoModalidade.AlienacaoConcorrencia Then

                        lMensagem = lMensagem & "Alienação de Bens (Concorrência) "

                    ElseIf parTpModalidade = enuTipoModalidade.AlienacaoTomadaPreco Then

                        lMensagem = lMensagem & "Alienação de Bens (Tomada de Preço) "

                    ElseIf parTpModalidade = enuTipoModalidade.Pregao Then

                        lMensagem = lMensagem & "Pregão "

                    End If

                End If

                lMensagem = lMensagem & "com número de modalidade maior (" & lNrModalidade & ") e data anterior (" & ldtExpedicaoMinima & ") já cadastrado. "
                lMensagem = lMensagem & "Operação Cancelada."

            End If

            ' An empty lMensagem means the date fits between both bounds.
            funVerificaSequenciaCronologicaModalidade = lMensagem

            Exit Function

Termina:

            Exit Function

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    Public Function CProcessoItens(ByVal parObject As Object) As IProcessoItens

        Return parObject

    End Function

    Public Function CProcessoOrgao(ByVal parObject As Object) As IOrgao

        Return parObject

    End Function

    Public Function CProcessoDespesas(ByVal parObject As Object) As IProcessoDespesas

        Return parObject

    End Function

    Public Function CProcessoComplemento(ByVal parObject As Object) As clsProcessoComplemento

        Return parObject

    End Function


    Public Function CProcessoLicitatorioSicom(ByVal parObject As Object) As clsProcessoLicitatorioTceMg

        Return parObject

    End Function

    Public Function CPARAMETRO_FASE_ANEXO(ByVal parObject As Object) As clsPARAMETRO_FASE_ANEXO

        Return parObject

    End Function

    ''' <summary>
    ''' Returns True or False from inMaiorDescontoTabela and Nothing when the query fails or no
    ''' process matches, so callers face three outcomes. The type filter is added only for a
    ''' positive pcdTipoProcesso; with 0 the first process with that year and number is read.
    ''' </summary>
    Public Function funVerificaProcessoUtilizaDescontoSobreTabela(ByVal pdtAnoProcesso As Short,
                                                                  ByVal pNrProcesso As Integer,
                                                                  Optional ByVal pcdTipoProcesso As Short = 0) As Object

        glbSQL = "SELECT inMaiorDescontoTabela FROM PROCESSOLICITATORIO"
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso

        If pcdTipoProcesso > 0 Then

            glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso

        End If

        Dim lProcessoSnapshot As VBLibrary.DAORecordset

        If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma,
                                  lProcessoSnapshot) Then

            If Not lProcessoSnapshot.EOF Then

                ' Null is tested separately so a process that never set the flag reads as False.
                funVerificaProcessoUtilizaDescontoSobreTabela = Not IsNull(lProcessoSnapshot("inMaiordescontoTabela").Value) And
                        lProcessoSnapshot("inMaiordescontoTabela").Value <> 0

            End If

            lProcessoSnapshot.Close()

        End If

    End Function

    ''' <summary>
    ''' Same check for price-research requests in PROCESSOPESQUISA: non-zero gives True, and Nothing
    ''' comes back when the query fails or the request does not exist.
    ''' </summary>
    Public Function funVerificaRequisicaoUtilizaDescontoSobreTabela(ByVal pdtAnoPesquisa As Short,
                                                                    ByVal pnrPesquisa As Integer) As Object

        glbSQL = "SELECT inMaiordescontoTabela FROM PROCESSOPESQUISA"
        glbSQL = glbSQL & " WHERE dtAnoPesquisa = " & pdtAnoPesquisa
        glbSQL = glbSQL & "   AND nrPesquisa = " & pnrPesquisa

        Dim lProcessoSnapshot As VBLibrary.DAORecordset

        If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma,
                                  lProcessoSnapshot) Then

            If Not lProcessoSnapshot.EOF Then

                funVerificaRequisicaoUtilizaDescontoSobreTabela = lProcessoSnapshot("inMaiordescontoTabela").Value <> 0

            End If

            lProcessoSnapshot.Close()

        End If

    End Function

    Public Sub subAbreFormNet()

    End Sub

    ''' <summary>
    ''' Builds a SQL Server global temporary table name (## prefix) from the base name, the user
    ''' code padded to 4 digits and the absolute tick count padded to 8, so the user and the moment
    ''' of the call are part of the name. Example: ITEM, user 7, tick 12345 → ##ITEM000700012345.
    ''' </summary>
    Public Function RetornaNomeTabelaTemporaria(ByVal pTabela As String) As String

        RetornaNomeTabelaTemporaria = Trim("##" & pTabela & Trim(Format6(glbCdUsuario, "0000", 0, 0)) & Trim(Format6(Abs6(GetTickCount()), "00000000", 0, 0)))

    End Function

    ''' <summary>
    ''' Builds a clause starting with WHERE for queries whose process table is aliased PRS; parcdUG
    ''' 9999 means all units. With the TCE/RS cut-off flag a process qualifies when its first type-1
    ''' publication falls in the period; otherwise when not homologated before the start (optionally
    ''' published by the end) or, if homologated earlier, when it has a contract passing
    ''' fugWhereSQLPadraoContratoRS. On error it returns Nothing after a message.
    ''' </summary>
    Public Function fugWhereSQLPadraoRS(ByVal parDtInicialGeracao As Date, ByVal parDtFinalGeracao As Date,
                                        ByVal parcdUG As Integer,
                                        ByVal parGerarProcessosDeDispensa As Boolean,
                                        Optional ByVal parNaoGeraAfastamentos As Boolean = False,
                                        Optional ByVal parVerificaPublicacao As Boolean = True) As String

        Dim lSQLWhere As String = ""

        Try

            'Alterei a esse respeito, pois afastou processos de dispensa da geração de arquivos – só poderiam ser gerados os afastamentos quando essa opção fosse “não”.

            If parNaoGeraAfastamentos Then

                ' The forced value also reaches fugWhereSQLPadraoContratoRS further down.
                parGerarProcessosDeDispensa = False

            End If

            lSQLWhere = Nothing

            ' These two exclusions, consortium processes and type 4 with modality 7, apply in
            ' every mode.
            lSQLWhere += vbCr & " WHERE PRS.IN_LICITACAO_CONSORCIO_PUBLICO = 0"
            lSQLWhere += vbCr & "   AND (PRS.cdTipoProcesso <> 4 OR PRS.cdTipoModalidade <> 7)"

            If glbinUtilizaDataCorte_TCERS Then

                ' Without dispensa processes, type 1 stays only when it has a contract instrument
                ' of tpInstrumentoContratual 1; other types pass.
                If parGerarProcessosDeDispensa = False Then

                    lSQLWhere += vbCr & "    AND ((PRS.cdTipoProcesso <> 1) "
                    lSQLWhere += vbCr & "      OR (PRS.cdTipoProcesso = 1) "
                    lSQLWhere += vbCr & "     AND (EXISTS(SELECT IC.nrInstrumentoContratual "
                    lSQLWhere += vbCr & "                 FROM InstrumentoContratual IC "
                    lSQLWhere += vbCr & "                 WHERE IC.dtAnoProcesso = PRS.dtAnoProcesso "
                    lSQLWhere += vbCr & "                   AND IC.cdTipoProcesso = PRS.cdTipoProcesso "
                    lSQLWhere += vbCr & "                   AND IC.nrProcesso = PRS.nrProcesso "
                    lSQLWhere += vbCr & "                   AND IC.tpInstrumentoContratual = 1))) "

                End If

                If parcdUG <> 9999 Then

                    lSQLWhere += vbCr & " AND PRS.cdUnidadeGestora = " & fugAjustaCampoSQL(parcdUG, enuContainerDataType.Integer, False)

                End If

                ' A process with no type-1 publication gets the day after the period end from
                ' COALESCE, so it falls outside BETWEEN and is excluded.
                lSQLWhere += vbCr & "    AND (SELECT COALESCE(MIN(D.dtDivulgacao), " & fugAjustaCampoSQL(DateAdd6("d", 1, parDtFinalGeracao), enuContainerDataType.Date, False) & ") AS dtDivulgacao"
                lSQLWhere += vbCr & "         FROM (SELECT Pl.dtAnoProcesso, PL.nrProcesso, PL.cdTipoProcesso, PO.DATA_PUBLICACAO dtDivulgacao"
                lSQLWhere += vbCr & "               FROM PUBLICACAO_ORGAO AS PO"
                lSQLWhere += vbCr & "               INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO"
                lSQLWhere += vbCr & "                                         AND P.ID_TIPO_PUBLICACAO = 1"
                lSQLWhere += vbCr & "               INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO) AS D"
                lSQLWhere += vbCr & "         WHERE D.dtAnoProcesso = PRS.dtAnoProcesso"
                lSQLWhere += vbCr & "           AND D.cdTipoProcesso = PRS.cdTipoProcesso"
                lSQLWhere += vbCr & "           AND D.nrProcesso = PRS.nrProcesso) BETWEEN " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & " and " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False)

            Else

                If parGerarProcessosDeDispensa = False Then

                    lSQLWhere += vbCr & "    AND ((((PRS.cdTipoProcesso <> 1) OR "
                    lSQLWhere += vbCr & "          (PRS.cdTipoProcesso = 1) AND "
                    lSQLWhere += vbCr & "          (EXISTS(SELECT IC.nrInstrumentoContratual "
                    lSQLWhere += vbCr & "                         FROM InstrumentoContratual IC "
                    lSQLWhere += vbCr & "                         WHERE IC.dtAnoProcesso = PRS.dtAnoProcesso"
                    lSQLWhere += vbCr & "                           AND IC.cdTipoProcesso = PRS.cdTipoProcesso"
                    lSQLWhere += vbCr & "                           AND IC.nrProcesso = PRS.nrProcesso"
                    lSQLWhere += vbCr & "                           AND IC.tpInstrumentoContratual = 1)))"

                    If parcdUG <> 9999 Then

                        lSQLWhere += vbCr & " AND PRS.cdUnidadeGestora = " & fugAjustaCampoSQL(parcdUG, enuContainerDataType.Integer, False)

                    End If

                    ' Processes not yet homologated, or homologated on or after the start, stay in
                    ' the period.
                    lSQLWhere += vbCr & "    AND (PRS.dtHomologacao IS NULL OR PRS.dtHomologacao >= " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & ") "
                Else
                    lSQLWhere += vbCr & "    AND (((PRS.dtHomologacao IS NULL OR PRS.dtHomologacao >= " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & ") "
                    If parcdUG <> 9999 Then

                        lSQLWhere += vbCr & " AND PRS.cdUnidadeGestora = " & fugAjustaCampoSQL(parcdUG, enuContainerDataType.Integer, False)

                    End If
                End If
                If parVerificaPublicacao Then

                    lSQLWhere += vbCr & "    AND (SELECT COALESCE(MIN(D.dtDivulgacao), " & fugAjustaCampoSQL(DateAdd6("d", 1, parDtFinalGeracao), enuContainerDataType.Date, False) & ") AS dtDivulgacao"
                    lSQLWhere += vbCr & "           FROM ( "
                    lSQLWhere += vbCr & "           SELECT  Pl.dtAnoProcesso, PL.nrProcesso, PL.cdTipoProcesso, PO.DATA_PUBLICACAO dtDivulgacao"
                    lSQLWhere += vbCr & "           FROM PUBLICACAO_ORGAO AS PO"
                    lSQLWhere += vbCr & "           INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO"
                    lSQLWhere += vbCr & "             AND P.ID_TIPO_PUBLICACAO = 1"
                    lSQLWhere += vbCr & "           INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO"
                    lSQLWhere += vbCr & "           ) AS D"
                    lSQLWhere += vbCr & "          WHERE D.dtAnoProcesso = PRS.dtAnoProcesso"
                    lSQLWhere += vbCr & "            AND D.cdTipoProcesso = PRS.cdTipoProcesso"
                    lSQLWhere += vbCr & "            AND D.nrProcesso = PRS.nrProcesso) <= " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False)

                End If
                ' Both inner branches leave two parentheses open: this line closes the group of
                ' homologation, unit and publication conditions, and the contract EXISTS below
                ' closes the last one, giving (recent process) OR (older process with a contract).
                lSQLWhere += vbCr & "         )"
                ' Older processes remain only when some contract of theirs passes the contract
                ' filter; its WHERE text comes from fugWhereSQLPadraoContratoRS and the
                ' process-matching conditions follow it.
                lSQLWhere += vbCr & "         OR (PRS.DtHomologacao < " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & " and EXISTS(SELECT C.nrInstrumentoContratual"
                lSQLWhere += vbCr & "                    FROM Contrato C"
                lSQLWhere += vbCr & "                    INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
                lSQLWhere += vbCr & "                                                       AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual"
                lSQLWhere += vbCr & "                                                       AND IC.tpInstrumentoContratual = 1"
                lSQLWhere += vbCr & "                                                       AND IC.CDUNIDADEGESTORA = C.CDUNIDADEGESTORA"
                lSQLWhere += vbCr & "" & fugWhereSQLPadraoContratoRS(parDtInicialGeracao, parDtFinalGeracao, parcdUG, parGerarProcessosDeDispensa, parVerificaPublicacao, 1)
                lSQLWhere += vbCr & "                                                       AND IC.dtAnoProcesso = PRS.dtAnoProcesso"
                lSQLWhere += vbCr & "                                                       AND IC.cdTipoProcesso = PRS.cdTipoProcesso"
                lSQLWhere += vbCr & "                                                       AND IC.nrProcesso = PRS.nrProcesso)))"
            End If

            If parNaoGeraAfastamentos Then

                ' These codes are compared as text against CD_TIPO_MODALIDADE and are appended
                ' without a line break, directly after the last line of the clause.
                lSQLWhere += "   AND PRS.CD_TIPO_MODALIDADE <> 'PRD' "
                lSQLWhere += "   AND PRS.CD_TIPO_MODALIDADE <> 'RPO' "
                lSQLWhere += "   AND PRS.CD_TIPO_MODALIDADE <> 'PRI' "
            End If

            Return lSQLWhere

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Function

    ''' <summary>
    ''' Builds a WHERE clause for contracts aliased C that also refers to PRS, so it can only run
    ''' where a PRS row is in scope, as in the EXISTS of fugWhereSQLPadraoRS. On error it returns
    ''' Nothing after a message.
    ''' </summary>
    Public Function fugWhereSQLPadraoContratoRS(ByVal parDtInicialGeracao As Date, ByVal parDtFinalGeracao As Date,
                                    ByVal parcdUG As Integer,
                                    ByVal parGerarProcessosDeDispensa As Boolean,
                                    ByVal parVerificaPublicacao As Boolean,
                                    ByVal parGrupoArquivos As Short) As String

        Dim lSQLWhere As String = ""

        Try

            lSQLWhere = Nothing

            ' A contract counts as in force when its effective expiry, the dtExpiracao of its
            ' highest-numbered amendment or else its own, is on or after the period start.
            ' Example: a contract expiring before the start but extended by amendment 2 past it
            ' qualifies.
            lSQLWhere += vbCr & " WHERE COALESCE((SELECT TOP 1 T.dtExpiracao "
            lSQLWhere += vbCr & "                   FROM TERMOADITIVO AS T "
            lSQLWhere += vbCr & "                  WHERE T.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
            lSQLWhere += vbCr & "                    AND T.nrInstrumentoContratual = C.nrInstrumentoContratual"
            lSQLWhere += vbCr & "                    AND T.cdUnidadeGestora = C.cdUnidadeGestora "
            lSQLWhere += vbCr & "                  ORDER BY T.nrTermoAditivo DESC), C.dtExpiracao) >= " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False)

            ' For SICONV the contract only needs to have started by the period end; other groups
            ' need the start date inside the period.
            If parGrupoArquivos = enuGruposArquivos.SICONV Then
                lSQLWhere += vbCr & "   AND C.dtInicioContrato <= " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False)
            Else
                lSQLWhere += vbCr & "   AND (C.dtInicioContrato >= " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & " AND C.dtInicioContrato <= " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False) & ")"
            End If

            If parVerificaPublicacao Then

                ' The earliest non-type-1 publication of the contract must be on or before the
                ' period end; with none, COALESCE gives the day after the end and the contract is
                ' excluded.
                lSQLWhere += vbCr & "   AND (SELECT COALESCE(MIN(D.dtDivulgacao), " & fugAjustaCampoSQL(DateAdd6("d", 1, parDtFinalGeracao), enuContainerDataType.Date, False) & ") AS dtDivulgacao"
                lSQLWhere += vbCr & "          FROM ( "
                lSQLWhere += vbCr & "                 SELECT IC.DTANOINSTRUMENTOCONTRATUAL, IC.NRINSTRUMENTOCONTRATUAL, IC.TPINSTRUMENTOCONTRATUAL, IC.CDUNIDADEGESTORA, PO.DATA_PUBLICACAO dtDivulgacao"
                lSQLWhere += vbCr & "                 FROM PUBLICACAO_ORGAO AS PO"
                lSQLWhere += vbCr & "                 INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO"
                lSQLWhere += vbCr & "                 AND P.ID_TIPO_PUBLICACAO <> 1"
                lSQLWhere += vbCr & "                 LEFT JOIN INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ) AS D"
                lSQLWhere += vbCr & "         WHERE D.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
                lSQLWhere += vbCr & "           AND D.nrInstrumentoContratual = C.nrInstrumentoContratual"
                lSQLWhere += vbCr & "           AND D.cdUnidadeGestora = C.cdUnidadeGestora"
                lSQLWhere += vbCr & "           AND D.tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato & ") <= " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False)

            End If

            ' 9999 again means all units.
            If parcdUG <> 9999 Then
                lSQLWhere += vbCr & "   AND C.cdUnidadeGestora = " & fugAjustaCampoSQL(parcdUG, enuContainerDataType.Integer, False)
            End If

            ' Excludes auction processes (ModalidadeLicitatoria with Leilao), written from the
            ' enum values rather than literal codes.
            lSQLWhere += vbCr & "   AND (PRS.cdTipoProcesso <> " & fugAjustaCampoSQL(enuTipoProcesso.ModalidadeLicitatoria, enuContainerDataType.Integer, False) & " OR PRS.cdTipoModalidade <> " & fugAjustaCampoSQL(enuTipoModalidade.Leilao, enuContainerDataType.Integer, False) & ")"

            ' Under the TCE/RS cut-off the owning process must also have its first type-1
            ' publication within the period.
            If glbinUtilizaDataCorte_TCERS Then
                lSQLWhere += vbCr & "   AND (SELECT COALESCE(MIN(D.dtDivulgacao), " & fugAjustaCampoSQL(DateAdd6("d", 1, parDtFinalGeracao), enuContainerDataType.Date, False) & ") AS dtDivulgacao"
                lSQLWhere += vbCr & "        FROM (SELECT Pl.dtAnoProcesso, PL.nrProcesso, PL.cdTipoProcesso, PO.DATA_PUBLICACAO dtDivulgacao"
                lSQLWhere += vbCr & "              FROM PUBLICACAO_ORGAO AS PO"
                lSQLWhere += vbCr & "              INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO"
                lSQLWhere += vbCr & "                                        AND P.ID_TIPO_PUBLICACAO = 1"
                lSQLWhere += vbCr & "              INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO) AS D"
                lSQLWhere += vbCr & "        WHERE D.dtAnoProcesso = PRS.dtAnoProcesso"
                lSQLWhere += vbCr & "          AND D.cdTipoProcesso = PRS.cdTipoProcesso"
                lSQLWhere += vbCr & "          AND D.nrProcesso = PRS.nrProcesso) BETWEEN " & fugAjustaCampoSQL(parDtInicialGeracao, enuContainerDataType.Date, False) & " and " & fugAjustaCampoSQL(parDtFinalGeracao, enuContainerDataType.Date, False)
            End If

            Return lSQLWhere

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Function

    ''' <summary>
    ''' Invokes a public method by name on a new instance of a type found by name. Type.GetType
    ''' throws when the type is missing and ignores case; the type needs a public parameterless
    ''' constructor; GetMethod throws AmbiguousMatchException for overloaded names. pArgs is wrapped
    ''' as the single argument, so the target must take exactly one parameter. Failures show a
    ''' message and return Nothing.
    ''' </summary>
    Public Function ExecutaMetodo(ByVal pTypeName As String, ByVal pMetodo As String, ByVal pArgs As Object) As Object

        Try

            Dim lTipo As Type = Type.GetType(pTypeName, True, True)

            Dim lMetodo As System.Reflection.MethodInfo = lTipo.GetMethod(pMetodo)

            Dim lObjeto As Object = Activator.CreateInstance(lTipo)

            Dim lLista As New List(Of Object)

            lLista.Add(pArgs)

            Return lMetodo.Invoke(lObjeto, lLista.ToArray())

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Function

    ''' <summary>
    ''' True means the year may be recorded, that is it lies below BLOQUEAR_ANO; at or above it the
    ''' result is False and, when parMostraMensagem is set, the warning names requisições or
    ''' processos according to parRequisicao.
    ''' </summary>
    Public Function funBloqueiaExercicio(ByVal parAno As Short, ByVal parRequisicao As Boolean, ByVal parMostraMensagem As Boolean) As Boolean

        funBloqueiaExercicio = False

        If parAno >= BLOQUEAR_ANO Then

            If parMostraMensagem Then

                If parRequisicao Then

                    supSMsgBox("Atenção!" & vbCr & "Essa versão não permite a gravação de Requisições para o ano de " & parAno & ".", vbExclamation + vbOKOnly)

                Else

                    supSMsgBox("Atenção!" & vbCr & "Essa versão não permite a gravação de Processos para o ano de " & parAno & ".", vbExclamation + vbOKOnly)

                End If

            End If

        Else

            funBloqueiaExercicio = True

        End If

    End Function

    ''' <summary>
    ''' Checks every row of the budget container against the organs of parOrgao through the
    ''' clsOrgaoProcesso overload; the first despesa tied to no organ stops the walk with False,
    ''' after that overload has shown its message. Exceptions are handed to supTrataErro and give
    ''' False.
    ''' </summary>
    Public Function funVerificaOrgaoDespesa(ByVal parOrcamentario As SULibrary.clsContainer, ByVal parOrgao As clsOrgaoProcesso) As Boolean

        Try

            ' MoveFirst rewinds the container, so every row is checked whatever its position on
            ' entry.
            parOrcamentario.MoveFirst()

            Do While Not parOrcamentario.EOF

                ' FieldByName values are read as Integer and the year is narrowed to Short for the
                ' overload's parameter.
                If Not funVerificaOrgaoDespesa(parOrcamentario.FieldByName("cdDespesa").AsInteger, parOrcamentario.FieldByName("dtAnoExercicio").AsInteger, parOrgao) Then

                    funVerificaOrgaoDespesa = False

                    Exit Function

                End If

                parOrcamentario.MoveNext()

            Loop

            funVerificaOrgaoDespesa = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

            funVerificaOrgaoDespesa = False

        End Try

    End Function

    ''' <summary>
    ''' Looks up the organ of one despesa and searches the typOrgao array from index 0 for an entry
    ''' with the same reduced code and year, skipping entries with empty cdOrgao. A missing despesa
    ''' counts as not found, so the warning shows and False is returned; a failed lookup returns
    ''' True without any check.
    ''' </summary>
    Public Function funVerificaOrgaoDespesa(ByVal parcdDespesa As Integer, ByVal parAnoExercicio As Short, ByRef parOrgao As typOrgao()) As Boolean

        Dim lSnapOrgaoDespesa As VBLibrary.DAORecordset
        Dim lOrgaoCadastrado As Short

        Try

            funVerificaOrgaoDespesa = True

            glbSQL = "SELECT dtAno, cdOrgaoReduzido FROM Despesa WHERE cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND dtAno = " & parAnoExercicio

            If supCreateRecordset(glbSQL, 0,
                            glbDatabase, glbDataBaseODBC,
                            TipoRecordset.rsOpenForwardOnly,
                            glbPlataforma,
                            lSnapOrgaoDespesa) Then GoTo Termina

            If Not lSnapOrgaoDespesa.EOF Then

                lOrgaoCadastrado = 0

                For Indice As Short = 0 To UBound6(parOrgao, 1)

                    ' cdOrgao and dtAnoExercicio must hold numeric text, since both go through
                    ' CInt.
                    If parOrgao(Indice).cdOrgao <> "" Then

                        If lSnapOrgaoDespesa("cdOrgaoReduzido").Value = CInt(parOrgao(Indice).cdOrgao) _
                            And lSnapOrgaoDespesa("dtAno").Value = CInt(parOrgao(Indice).dtAnoExercicio) Then

                            ' The flag is a Short, so True stores -1 and the later comparison with
                            ' False (0) still tells the cases apart.
                            lOrgaoCadastrado = True
                            Exit For

                        End If

                    End If

                Next Indice

            End If

            lSnapOrgaoDespesa.Close()

            If lOrgaoCadastrado = False Then

                supSMsgBox("A Despesa número " & parcdDespesa & " não está cadastrada para nenhum órgão solicitante!", vbExclamation + vbOKOnly)

                funVerificaOrgaoDespesa = False

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

Termina:

    End Function

    ''' <summary>
    ''' Same check against a clsOrgaoProcesso collection walked from its first record; here a failed
    ''' lookup returns False without a message, and an exception returns False after one. The
    ''' reduced code and year are compared with the despesa row through late-bound equality.
    ''' </summary>
    Public Function funVerificaOrgaoDespesa(ByVal parcdDespesa As Integer, ByVal parAnoExercicio As Short, ByVal parOrgao As clsOrgaoProcesso) As Boolean

        Dim lSnapOrgaoDespesa As VBLibrary.DAORecordset
        Dim lSQL As String = String.Empty
        Dim lOrgaoCadastrado As Boolean = False

        Try

            If supCreateRecordset($"SELECT DTANO, CDORGAOREDUZIDO FROM DESPESA WHERE CDDESPESA = {parcdDespesa} AND DTANO = {parAnoExercicio} ",
                                  512,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.rsOpenForwardOnly,
                                  glbPlataforma,
                                  lSnapOrgaoDespesa) Then

                Return False

            End If

            If Not lSnapOrgaoDespesa.EOF Then

                lOrgaoCadastrado = False

                ' parOrgao is rewound and left on the matching record or at EOF.
                parOrgao.MoveFirst()

                Do While Not parOrgao.EOF

                    If Not String.IsNullOrEmpty(parOrgao.cdOrgaoReduzido) Then

                        If lSnapOrgaoDespesa("CDORGAOREDUZIDO").Value = parOrgao.cdOrgaoReduzido _
                            And lSnapOrgaoDespesa("DTANO").Value = parOrgao.dtAnoExercicio Then

                            lOrgaoCadastrado = True

                            Exit Do

                        End If

                    End If

                    parOrgao.MoveNext()

                Loop

            End If

            lSnapOrgaoDespesa.Close()

            If lOrgaoCadastrado = False Then

                supSMsgBox($"A Despesa número {parcdDespesa} não está cadastrada para nenhum órgão solicitante.", vbExclamation + vbOKOnly)

                Return False

            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try

    End Function

End Module
