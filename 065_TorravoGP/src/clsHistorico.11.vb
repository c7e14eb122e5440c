' Loads and copies header rows and item (cdVerba) rows for one registration and the competence
' date held in glfDtInicioHistorico. Each loader builds a SELECT, runs it through
' CarregaSQL_GPEmpresa and leaves the rows in a class-level container, cFFHeader or cFFVerba. Each
' call replaces that container, so callers must read it after the call and before the next one.
' The parAlterados flag picks between the edited tables and the tables whose names end in Sistema.
' The copy routine reads the header of the current registration and contract and inserts a
' duplicate under a new registration and contract pair.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clsHistorico

    '-------------------------------------------------------------------------------
    'Cria um FFHeader (mesmo contrato e mesma data de competência)
    '-------------------------------------------------------------------------------
    Private Function zzzCarregaFichaFinanceiraHeader(parAlterados As Boolean) As Boolean

        ' c is the result and is True only when the query returned at least one row. The rows
        ' themselves are handed back through cFFHeader, not through the return value.
        Dim c As Boolean
        Dim glfSQL As String = ""

        Try
            c = False

            ' A new container is made on every call, so rows from an earlier call never survive.
            ' If the query throws, the container stays empty.
            cFFHeader = New SULibrary.clsContainer

            'ALTERADO
            If parAlterados = True Then

                ' The edited branch reads FichaFinanceiraHeader filtered by registration, contract
                ' and exact competence date. The keys are concatenated straight into the text, so
                ' glfcdMatricula and glfSqcontrato must hold numeric values.
                glfSQL = "SELECT "
                glfSQL = glfSQL & " tpRegistro,"
                glfSQL = glfSQL & " cdCargo,"
                glfSQL = glfSQL & " cdFuncaoCargo,"
                glfSQL = glfSQL & " nrNivelCargo,"
                glfSQL = glfSQL & " cdMotivoCargo,"
                glfSQL = glfSQL & " cdFilial,"
                glfSQL = glfSQL & " cdLocalTrabalho,"
                glfSQL = glfSQL & " cdLocalContraCheque,"
                glfSQL = glfSQL & " cdEstruturaSalarial,"
                glfSQL = glfSQL & " cdGrupoFaixaSalarial,"
                glfSQL = glfSQL & " nrSequenciaFaixa,"
                glfSQL = glfSQL & " tpPagamento,"
                glfSQL = glfSQL & " vlSalarioFaixa,"
                glfSQL = glfSQL & " vlCotacaoIndicadorFaixa,"
                glfSQL = glfSQL & " dtInicioFaixa,"
                glfSQL = glfSQL & " dtFinalFaixa,"
                glfSQL = glfSQL & " vlSalarioFixo,"
                glfSQL = glfSQL & " vlCotacaoIndicadorFixo,"
                glfSQL = glfSQL & " dtInicioFixo,"
                glfSQL = glfSQL & " dtFinalFixo,"
                glfSQL = glfSQL & " cdMotivoSalario,"
                glfSQL = glfSQL & " cdVinculoEmpregaticio,"
                glfSQL = glfSQL & " cdGrupoFuncional,"
                glfSQL = glfSQL & " nrBancoCC,"
                glfSQL = glfSQL & " nrAgenciaCC,"
                glfSQL = glfSQL & " nrContaCC,"
                glfSQL = glfSQL & " dgContaCC,"
                glfSQL = glfSQL & " tpContaCC,"
                glfSQL = glfSQL & " cdAgenteNocivo,"
                glfSQL = glfSQL & " dtGravacao "
                glfSQL = glfSQL & " FROM FichaFinanceiraHeader FFH "
                glfSQL = glfSQL & " WHERE FFH.cdMatricula = " & glfcdMatricula
                glfSQL = glfSQL & " AND FFH.sqContrato = " & glfSqcontrato
                ' The competence date goes through Format6 and is wrapped in # delimiters. The
                ' item loader builds its date with the same pattern, so the two should be changed
                ' together.
                glfSQL = glfSQL & " AND FFH.dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & "#"
                glfSQL = glfSQL & " ORDER BY dtCompetencia, cdVerba "

                'NÃO ALTERADO
            Else

                ' The unedited branch reads FichaFinanceiraHeaderSistema and filters only by
                ' registration and competence, with no sqContrato condition. Rows for every
                ' contract of that registration can therefore come back.
                glfSQL = " SELECT "
                glfSQL = glfSQL & " tpRegistro,"
                glfSQL = glfSQL & " cdCargo,"
                glfSQL = glfSQL & " cdFuncaoCargo,"
                glfSQL = glfSQL & " nrNivelCargo,"
                glfSQL = glfSQL & " cdMotivoCargo,"
                glfSQL = glfSQL & " cdFilial,"
                glfSQL = glfSQL & " cdLocalTrabalho,"
                glfSQL = glfSQL & " cdLocalContraCheque,"
                glfSQL = glfSQL & " cdEstruturaSalarial,"
                glfSQL = glfSQL & " cdGrupoFaixaSalarial,"
                glfSQL = glfSQL & " nrSequenciaFaixa,"
                glfSQL = glfSQL & " tpPagamento,"
                glfSQL = glfSQL & " vlSalarioFaixa,"
                glfSQL = glfSQL & " vlCotacaoIndicadorFaixa,"
                glfSQL = glfSQL & " dtInicioFaixa,"
                glfSQL = glfSQL & " dtFinalFaixa,"
                glfSQL = glfSQL & " vlSalarioFixo,"
                glfSQL = glfSQL & " vlCotacaoIndicadorFixo,"
                glfSQL = glfSQL & " dtInicioFixo,"
                glfSQL = glfSQL & " dtFinalFixo,"
                glfSQL = glfSQL & " cdMotivoSalario,"
                glfSQL = glfSQL & " cdVinculoEmpregaticio,"
                glfSQL = glfSQL & " cdGrupoFuncional,"
                glfSQL = glfSQL & " nrBancoCC,"
                glfSQL = glfSQL & " nrAgenciaCC,"
                glfSQL = glfSQL & " nrContaCC,"
                glfSQL = glfSQL & " dgContaCC,"
                glfSQL = glfSQL & " tpContaCC,"
                glfSQL = glfSQL & " cdAgenteNocivo,"
                glfSQL = glfSQL & " dtGravacao "
                glfSQL = glfSQL & " FROM FichaFinanceiraHeaderSistema FICHAS "
                glfSQL = glfSQL & " WHERE FICHAS.cdMatricula = " & glfcdMatricula
                glfSQL = glfSQL & " AND (FICHAS.dtCompetencia = " & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0)
                glfSQL = glfSQL & " OR FICHAS.dtCompetencia = " & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & ") "
                glfSQL = glfSQL & " ORDER BY dtCompetencia, cdVerba "

            End If

            ' Runs the query against the company database and fills cFFHeader with the rows.
            CarregaSQL_GPEmpresa(glfSQL, cFFHeader)
            ' EOF right after loading means zero rows, and that leaves the result False.
            If Not cFFHeader.EOF Then
                c = True
            End If

        Catch ex As Exception
            ' Any exception also gives False, so a caller cannot tell a failed query from an empty
            ' one.
            c = False
        End Try

        Return c
    End Function

    '-------------------------------------------------------------------------------
    'Copia o header da competência
    '-------------------------------------------------------------------------------
    Private Function zzzCopiaFichaFinanceiraHeader(parcdMatriculaNova, parsqContratoNovo) As Boolean

        ' Forward-only recordset holding the source header row, read once field by field while the
        ' INSERT is built.
        Dim rss As DAORecordset

        Dim glfSQL As String = ""
        Dim lfDtAdmissao As String = ""

        ' Any runtime error jumps to Err_Grava_Historico at the end. There the function ends with
        ' no Return, so the result is the Boolean default, False.
        On Error GoTo Err_Grava_Historico

        ' Verifica se é anterior ao mês de Referência

        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            ' Competences from a month before glbDtRef are treated as done without copying
            ' anything. Both sides are formatted as fixed-length yyyymm digit strings, so
            ' comparing them as text orders by year and then by month.
            Return True
        End If

        ' The source row is located with the original glfcdMatricula and glfSqcontrato. The date
        ' is written month-first inside # delimiters.
        glfSQL = "SELECT *  "
        glfSQL = glfSQL & " FROM FICHAFINANCEIRAHEADER "
        glfSQL = glfSQL & " WHERE cdMatricula = " & glfcdMatricula
        glfSQL = glfSQL & " AND sqContrato = " & glfSqcontrato
        glfSQL = glfSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnlyRecordset, glbPlataforma, rss) Then
            ' If the recordset cannot be created, Exit Function returns the default False.
            Exit Function
        End If

        ' A missing source header means there is nothing to copy, and that counts as success.
        If rss.EOF Then
            rss.Close()
            Return True
        End If

        ' The column list and the VALUES list below are matched by position. Adding or moving a
        ' column means editing both lists in the same order.
        glfSQL = " INSERT INTO FICHAFINANCEIRAHEADER"
        glfSQL = glfSQL & " ("
        glfSQL = glfSQL & " cdMatricula,"
        glfSQL = glfSQL & " sqContrato,"
        glfSQL = glfSQL & " dtCompetencia,"
        glfSQL = glfSQL & " tpRegistro,"
        glfSQL = glfSQL & " dtAdmissao,"
        glfSQL = glfSQL & " cdCargo,"
        glfSQL = glfSQL & " cdFuncaoCargo,"
        glfSQL = glfSQL & " nrNivelCargo,"
        glfSQL = glfSQL & " cdMotivoCargo,"
        glfSQL = glfSQL & " cdFilial,"
        glfSQL = glfSQL & " cdLocalTrabalho,"
        glfSQL = glfSQL & " cdLocalContraCheque,"
        glfSQL = glfSQL & " tpPagamento,"
        glfSQL = glfSQL & " cdEstruturaSalarial,"
        glfSQL = glfSQL & " cdGrupoFaixaSalarial,"
        glfSQL = glfSQL & " nrSequenciaFaixa,"
        glfSQL = glfSQL & " vlSalarioFaixa,"
        glfSQL = glfSQL & " vlCotacaoIndicadorFaixa,"
        glfSQL = glfSQL & " dtInicioFaixa,"
        glfSQL = glfSQL & " dtFinalFaixa,"
        glfSQL = glfSQL & " vlSalarioFixo,"
        glfSQL = glfSQL & " vlCotacaoIndicadorFixo,"
        glfSQL = glfSQL & " dtInicioFixo,"
        glfSQL = glfSQL & " dtFinalFixo,"
        glfSQL = glfSQL & " cdMotivoSalario,"
        glfSQL = glfSQL & " cdVinculoEmpregaticio,"
        glfSQL = glfSQL & " cdGrupoFuncional,"
        glfSQL = glfSQL & " nrBancoCC,"
        glfSQL = glfSQL & " nrAgenciaCC,"
        glfSQL = glfSQL & " nrContaCC,"
        glfSQL = glfSQL & " dgContaCC,"
        glfSQL = glfSQL & " tpContaCC,"
        glfSQL = glfSQL & " cdAgenteNocivo,"
        glfSQL = glfSQL & " dtGravacao"
        glfSQL = glfSQL & " )"
        glfSQL = glfSQL & " VALUES ( "
        ' Only the registration and contract come from the parameters. The competence date is the
        ' same glfDtInicioHistorico used to read the source.
        glfSQL = glfSQL & parcdMatriculaNova & ","
        glfSQL = glfSQL & parsqContratoNovo & ","
        glfSQL = glfSQL & "#" & VB6Methods.Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#,"
        glfSQL = glfSQL & rss("tpRegistro").Value & ","
        ' dtAdmissao is not taken from the source row. It is looked up through
        ' BuscaInformacaoFuncionario for the original registration and contract.
        lfDtAdmissao = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "dtAdmissao")
        glfSQL = glfSQL & "#" & VB6Methods.Format6(lfDtAdmissao, "mm/dd/yyyy", 0, 0) & "#,"
        glfSQL = glfSQL & rss("cdCargo").Value & ","
        ' Text columns are wrapped in double quotes. The numeric columns around them are appended
        ' unquoted.
        glfSQL = glfSQL & """" & rss("cdFuncaoCargo").Value & ""","
        glfSQL = glfSQL & rss("nrNivelCargo").Value & ","
        glfSQL = glfSQL & rss("cdMotivoCargo").Value & ","
        glfSQL = glfSQL & rss("cdFilial").Value & ","
        glfSQL = glfSQL & rss("cdlocaltrabalho").Value & ","
        glfSQL = glfSQL & rss("cdLocalContracheque").Value & ","
        glfSQL = glfSQL & """" & rss("tpPagamento").Value & ""","
        glfSQL = glfSQL & rss("cdEstruturaSalarial").Value & ","
        glfSQL = glfSQL & rss("cdGrupoFaixaSalarial").Value & ","
        glfSQL = glfSQL & rss("nrSequenciaFaixa").Value & ","

        ' A null amount is written as 0, not NULL. Every amount goes through
        ' supConverteNumeroFormatoAmericano before it is concatenated, and the next three amount
        ' columns follow the same rule.
        If IsNull(rss("vlSalarioFaixa").Value) Then
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(0.0) & ","
        Else
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(rss("vlSalarioFaixa").Value) & ","
        End If

        If IsNull(rss("vlCotacaoIndicadorFaixa").Value) Then
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(0.0) & ","
        Else
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(rss("vlCotacaoIndicadorFaixa").Value) & ","
        End If

        ' Null dates stay SQL NULL, unlike the amounts. A present date is written as a
        ' #mm/dd/yyyy# literal, and the other three date columns follow the same pattern.
        If IsNull(rss("dtInicioFaixa").Value) Then
            glfSQL = glfSQL & "NULL" & ","
        Else
            glfSQL = glfSQL & "#" & VB6Methods.Format6(rss("dtInicioFaixa").Value, "mm/dd/yyyy", 0, 0) & "#,"
        End If

        If IsNull(rss("dtFinalFaixa").Value) Then
            glfSQL = glfSQL & "NULL" & ","
        Else
            glfSQL = glfSQL & "#" & VB6Methods.Format6(rss("dtFinalFaixa").Value, "mm/dd/yyyy", 0, 0) & "#,"
        End If

        If IsNull(rss("vlSalarioFixo").Value) Then
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(0.0) & ","
        Else
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(rss("vlSalarioFixo").Value) & ","
        End If

        If IsNull(rss("vlCotacaoIndicadorFixo").Value) Then
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(0.0) & ","
        Else
            glfSQL = glfSQL & supConverteNumeroFormatoAmericano(rss("vlCotacaoIndicadorFixo").Value) & ","
        End If

        If IsNull(rss("dtInicioFixo").Value) Then
            glfSQL = glfSQL & "NULL" & ","
        Else
            glfSQL = glfSQL & "#" & VB6Methods.Format6(rss("dtInicioFixo").Value, "mm/dd/yyyy", 0, 0) & "#,"
        End If

        If IsNull(rss("dtFinalFixo").Value) Then
            glfSQL = glfSQL & "NULL" & ","
        Else
            glfSQL = glfSQL & "#" & VB6Methods.Format6(rss("dtFinalFixo").Value, "mm/dd/yyyy", 0, 0) & "#,"
        End If

        ' These codes are appended as they come from the recordset, with no null check and no
        ' quoting.
        glfSQL = glfSQL & rss("cdMotivoSalario").Value & ","
        glfSQL = glfSQL & rss("cdVinculoEmpregaticio").Value & ","
        glfSQL = glfSQL & rss("cdGrupoFuncional").Value & ","
        glfSQL = glfSQL & rss("nrbancocc").Value & ","
        glfSQL = glfSQL & rss("nragenciacc").Value & ","
        ' The account number and check digit are the only fields passed through supDuplicaAspas,
        ' which doubles any quote inside them before they are wrapped in quotes.
        glfSQL = glfSQL & """" & supDuplicaAspas(rss("nrContaCC").Value) & ""","
        glfSQL = glfSQL & """" & supDuplicaAspas(rss("dgContaCC").Value) & ""","
        glfSQL = glfSQL & rss("tpContaCC").Value & ","
        glfSQL = glfSQL & rss("cdAgenteNocivo").Value & ","
        ' dtGravacao is copied from the source row, so the new header keeps the original recording
        ' date rather than the time of the copy.
        glfSQL = glfSQL & "#" & VB6Methods.Format6(rss("dtGravacao").Value, "mm/dd/yyyy", 0, 0) & "#" & ")"

        ' The INSERT runs with tpInsertSQL. True is returned and the source recordset closed only
        ' when this comparison holds. Any other outcome falls through to the label below and
        ' returns False.
        If (Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpInsertSQL, glbPlataforma)) = 0 Then
            rss.Close()
            Return True
        End If

' Shared end point for errors and for the fall-through from the insert check. Reaching it always
' yields False.
Err_Grava_Historico:

    End Function

    '-------------------------------------------------------------------------------
    'Cria uma FFVerba (mesmo contrato e mesma data de competência)
    '-------------------------------------------------------------------------------
    Private Function zzzCarregaFichaFinanceiraVerba(parAlterados As Boolean) As Boolean

        ' Same result rule as the header loader: True only when rows came back. This one fills
        ' cFFVerba and builds its SQL in glbSQL rather than a local, so it overwrites whatever
        ' that variable held.
        Dim c As Boolean

        Try
            c = False

            ' A new container is made on every call, so an exception leaves it empty instead of
            ' holding stale rows.
            cFFVerba = New SULibrary.clsContainer

            'ALTERADO
            If parAlterados = True Then

                ' The edited branch unions item rows from FichaFinanceira and
                ' FichaFinanceiraSistema for the same registration and competence. The literal
                ' Tabela column tags each row 'FF' or 'FFS' so consumers can see where it came
                ' from.
                glbSQL = "SELECT 'FF' as Tabela, "
                glbSQL = glbSQL & " tpCalculo, "
                glbSQL = glbSQL & " sqHabilitacao,"
                glbSQL = glbSQL & " cdVerba, "
                glbSQL = glbSQL & " inRetificacao, "
                glbSQL = glbSQL & " dtPagamento, "
                glbSQL = glbSQL & " vlComplemento, "
                glbSQL = glbSQL & " vlBaseCalculo, "
                glbSQL = glbSQL & " vlIntegral, "
                glbSQL = glbSQL & " vlMensal, "
                glbSQL = glbSQL & " qtIntegral, "
                glbSQL = glbSQL & " qtMensal,"
                glbSQL = glbSQL & " inGerado, "
                glbSQL = glbSQL & " vlAuxiliar, "
                glbSQL = glbSQL & " qtHorasIntegral, "
                glbSQL = glbSQL & " qtHorasMensal, "
                glbSQL = glbSQL & " InHabilitadoMovto, "
                glbSQL = glbSQL & " vlMedia  "
                glbSQL = glbSQL & " FROM FichaFinanceira FF "
                glbSQL = glbSQL & " WHERE FF.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " AND (FF.dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & "#"
                ' NOT EXISTS drops an FF row whenever a system row matches it on registration,
                ' contract, competence, tpCalculo, sqHabilitacao and cdVerba. For example, a
                ' cdVerba present in both tables for the same key appears once, tagged FFS. One
                ' present only in FichaFinanceira appears tagged FF.
                glbSQL = glbSQL & " AND NOT EXISTS  "
                glbSQL = glbSQL & " (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS "
                glbSQL = glbSQL & " WHERE (FFS.cdMatricula = FF.cdmatricula "
                glbSQL = glbSQL & " AND FFS.sqContrato = FF.sqContrato "
                glbSQL = glbSQL & " AND FFS.dtCompetencia = FF.dtCompetencia "
                glbSQL = glbSQL & " AND FFS.tpCalculo = FF.tpCalculo "
                glbSQL = glbSQL & " AND FFS.sqHabilitacao = FF.sqHabilitacao "
                glbSQL = glbSQL & " AND FFS.cdVerba  = FF.cdVerba) "
                glbSQL = glbSQL & " AND FFS.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " and (FFS.dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & "#"
                glbSQL = glbSQL & " ) "
                ' UNION removes only rows that are identical in every selected column. Because the
                ' Tabela tag differs, an FF row and an FFS row are never merged by it.
                glbSQL = glbSQL & " UNION "
                glbSQL = glbSQL & " SELECT  'FFS' as Tabela, "
                glbSQL = glbSQL & " tpCalculo, "
                glbSQL = glbSQL & " sqHabilitacao, "
                glbSQL = glbSQL & " cdVerba, "
                glbSQL = glbSQL & " inRetificacao, "
                glbSQL = glbSQL & " dtPagamento, "
                glbSQL = glbSQL & " vlComplemento, "
                glbSQL = glbSQL & " vlBaseCalculo,"
                glbSQL = glbSQL & " vlIntegral, "
                glbSQL = glbSQL & " vlMensal, "
                glbSQL = glbSQL & " qtIntegral, "
                glbSQL = glbSQL & " qtMensal, "
                glbSQL = glbSQL & " inGerado, "
                glbSQL = glbSQL & " vlAuxiliar, "
                glbSQL = glbSQL & " qtHorasIntegral, "
                glbSQL = glbSQL & " qtHorasMensal, "
                glbSQL = glbSQL & " InHabilitadoMovto, "
                glbSQL = glbSQL & " vlMedia  "
                ' The system half filters by registration and competence only, with no sqContrato
                ' condition.
                glbSQL = glbSQL & " FROM FichaFinanceiraSistema FICHAS "
                glbSQL = glbSQL & " WHERE FICHAS.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " AND (FICHAS.dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & "# )"
                glbSQL = glbSQL & " ORDER BY dtCompetencia, cdVerba "

                'NÃO ALTERADO
            Else

                ' The unedited branch reads only FichaFinanceiraSistema, filtered by registration,
                ' contract and competence. Every row is tagged FFS, so consumers see the same
                ' column layout from both branches.
                glbSQL = " SELECT  'FFS' as Tabela, "
                glbSQL = glbSQL & " tpCalculo, "
                glbSQL = glbSQL & " sqHabilitacao, "
                glbSQL = glbSQL & " cdVerba, "
                glbSQL = glbSQL & " inRetificacao, "
                glbSQL = glbSQL & " dtPagamento, "
                glbSQL = glbSQL & " vlComplemento, "
                glbSQL = glbSQL & " vlBaseCalculo,"
                glbSQL = glbSQL & " vlIntegral, "
                glbSQL = glbSQL & " vlMensal, "
                glbSQL = glbSQL & " qtIntegral, "
                glbSQL = glbSQL & " qtMensal, "
                glbSQL = glbSQL & " inGerado, "
                glbSQL = glbSQL & " vlAuxiliar, "
                glbSQL = glbSQL & " qtHorasIntegral, "
                glbSQL = glbSQL & " qtHorasMensal, "
                glbSQL = glbSQL & " InHabilitadoMovto, "
                glbSQL = glbSQL & " vlMedia  "
                glbSQL = glbSQL & " FROM FichaFinanceiraSistema FICHAS "
                glbSQL = glbSQL & " WHERE FICHAS.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " AND FICHAS.sqContrato = " & glfSqcontrato
                glbSQL = glbSQL & " AND FICHAS.dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "YYY/MM/DD", 0, 0) & "#"
                glbSQL = glbSQL & " ORDER BY dtCompetencia, cdVerba "

            End If

            ' Loads cFFVerba. An empty result leaves the return value False even though the query
            ' succeeded.
            CarregaSQL_GPEmpresa(glbSQL, cFFVerba)
            If Not cFFVerba.EOF Then
                c = True
            End If

        Catch ex As Exception
            ' Exceptions give False, the same as an empty result.
            c = False
        End Try

        Return c
    End Function

End Class
