' Writes one header row to FichaFinanceiraHeader for the registration, contract and history start
' date held in glfcdMatricula, glfSqcontrato and glfDtInicioHistorico, so those must be set before
' the call. It first runs a SELECT TOP 1 on the same key plus record type and returns True at once
' if a row is found. Otherwise it builds an INSERT by concatenation, turning sentinel arguments
' (-1, "NULO" or non-dates) into SQL NULL or into omitted columns. Dates are written as
' #mm/dd/yyyy# literals, and any runtime error ends at the handler with False.
Imports VBLibrary
Imports SULibrary

Partial Public Class clsHistorico

    ' ----------------------------------------------------------------------------------------------------------
    ' ----- Rotina.......: zzzGeraFichaFinanceiraHeader                                                     -----
    ' ----- Objetivo.....: Inserir dados na tabela FichaFinanceiraHeader                                    -----
    ' ----- Data.........: 10/05/2019                                                                      -----
    ' ----------------------------------------------------------------------------------------------------------
    Private Function zzzGeraFichaFinanceiraHeader(
    partpRegistro,
    Optional parCdCargo = 0,
    Optional parcdFuncaoCargo = " ",
    Optional parnrNivelCargo = 0,
    Optional parcdMotivoCargo = 0,
    Optional parcdFilial = 0,
    Optional parcdLocalTrabalho = 0,
    Optional parcdLocalContraCheque = 0,
    Optional parcdEstruturaSalarial = -1,
    Optional parcdGrupoFaixaSalarial = -1,
    Optional parnrSequenciaFaixa = -1,
    Optional partpPagamento = "",
    Optional parvlSalarioFaixa = -1,
    Optional parvlCotacaoIndicadorFaixa = -1,
    Optional pardtInicioFaixa = Nothing,
    Optional pardtFinalFaixa = Nothing,
    Optional parvlSalarioFixo = -1,
    Optional parvlCotacaoIndicadorFixo = -1,
    Optional pardtInicioFixo = Nothing,
    Optional pardtFinalFixo = Nothing,
    Optional parcdMotivoSalario = 0,
    Optional parcdVinculoEmpregaticio = 0,
    Optional parcdGrupoFuncional = 0,
    Optional parnrBancoCC = 0,
    Optional parnrAgenciaCC = 0,
    Optional parnrContaCC = 0,
    Optional pardgContaCC = 0,
    Optional partpContaCC = 0,
    Optional partpPensaoCC = 0,
    Optional parCdBeneficiario = 0,
    Optional parcdAgenteNocivo = 0) As Boolean

        ' Applied to the four date parameters only, before they are tested with IsDate6 further
        ' down.
        VB6VariantMethods.FixOptionalParameter6(pardtInicioFaixa, pardtFinalFaixa, pardtInicioFixo, pardtFinalFixo)

        Dim rstTemporario As DAORecordset = Nothing
        Dim sSQL As String = ""
        Dim sAdmissao As String = ""
        On Error GoTo zzzGeraFichaFinanceiraHeader_Trata_Erro

        ' ----- Inicializa variável de retorno
        zzzGeraFichaFinanceiraHeader = False

        ' ----------------------------------------------------------------------------------------------------------

        ' ----- Monta comando SQL para verificar existência dos dados na tabela FICHAFINANCEIRAHEADER
        sSQL = "SELECT TOP 1 cdMatricula "
        ' The lookup key here is the same key the INSERT writes: registration, contract, record
        ' type, and competence date taken from glfDtInicioHistorico.
        sSQL = sSQL & " FROM FICHAFINANCEIRAHEADER "
        sSQL = sSQL & " WHERE cdMatricula = " & glfcdMatricula
        sSQL = sSQL & " AND sqContrato = " & glfSqcontrato
        sSQL = sSQL & " AND tpRegistro = " & partpRegistro
        ' Dates are embedded between # delimiters in month/day/year order, the same format used
        ' for every date literal in this function.
        sSQL = sSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' ----- Cria tabela temporária
        If Not modSUSQL.supCreateRecordset(sSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma, rstTemporario) Then

            ' ----- Caso tenha dado erro, sai fora
            Exit Function
        End If

        ' ----------------------------------------------------------------------------------------------------------

        ' ----- Caso o registro já tenha sido gravado
        If Not rstTemporario.EOF Then

            ' ----- Atualiza variavel de retorno para TRUE
            zzzGeraFichaFinanceiraHeader = True

            ' ----- Fecha tabela temporária
            rstTemporario.Close()

            ' An existing header counts as success and nothing is updated, so callers can invoke
            ' this repeatedly for the same period.
            Exit Function
        End If

        ' ----- Fecha tabela temporária
        rstTemporario.Close()

        ' ----------------------------------------------------------------------------------------------------------

        ' ----- Monta comando SQL de inserção de dados na tabela FichaFinanceiraHeader
        sSQL = " INSERT INTO FichaFinanceiraHeader"
        ' The column list and the VALUES list are built separately, so their order must match item
        ' for item. The three conditional columns below use exactly the same tests as their values
        ' further down. Changing one test without the other shifts every following value into the
        ' wrong column.
        sSQL = sSQL & " ("
        sSQL = sSQL & " cdMatricula,"
        sSQL = sSQL & " sqContrato,"
        sSQL = sSQL & " dtCompetencia,"
        sSQL = sSQL & " tpRegistro,"
        sSQL = sSQL & " dtAdmissao,"
        sSQL = sSQL & " cdCargo,"
        sSQL = sSQL & " cdFuncaoCargo,"
        sSQL = sSQL & " nrNivelCargo,"
        sSQL = sSQL & " cdMotivoCargo,"
        sSQL = sSQL & " cdFilial,"
        sSQL = sSQL & " cdLocalTrabalho,"
        sSQL = sSQL & " cdLocalContraCheque,"
        sSQL = sSQL & " tpPagamento,"
        ' A value of -1 or less, the default, drops the column from the INSERT entirely, leaving
        ' it to whatever the table assigns. For example, parcdEstruturaSalarial = 0 gives Val 0 >
        ' -1, so the column is written with 0.
        If Val(parcdEstruturaSalarial) > -1 Then
            sSQL = sSQL & " cdEstruturaSalarial,"
        End If
        If Val(parcdGrupoFaixaSalarial) > -1 Then
            sSQL = sSQL & " cdGrupoFaixaSalarial,"
        End If
        If Val(parnrSequenciaFaixa) > -1 Then
            sSQL = sSQL & "  nrSequenciaFaixa,"
        End If
        sSQL = sSQL & " vlSalarioFaixa,"
        sSQL = sSQL & " vlCotacaoIndicadorFaixa,"
        sSQL = sSQL & " dtInicioFaixa,"
        sSQL = sSQL & " dtFinalFaixa,"
        sSQL = sSQL & " vlSalarioFixo,"
        sSQL = sSQL & " vlCotacaoIndicadorFixo,"
        sSQL = sSQL & " dtInicioFixo,"
        sSQL = sSQL & " dtFinalFixo,"
        sSQL = sSQL & " cdMotivoSalario,"
        sSQL = sSQL & " cdVinculoEmpregaticio,"
        sSQL = sSQL & " cdGrupoFuncional,"
        sSQL = sSQL & " nrBancoCC,"
        sSQL = sSQL & " nrAgenciaCC,"
        sSQL = sSQL & " nrContaCC,"
        sSQL = sSQL & " dgContaCC,"
        sSQL = sSQL & " tpContaCC,"
        sSQL = sSQL & " cdAgenteNocivo,"
        sSQL = sSQL & " dtGravacao"
        sSQL = sSQL & " )"
        sSQL = sSQL & " VALUES ( "
        ' These four values are the key checked by the SELECT above: registration, contract,
        ' competence date and record type.
        sSQL = sSQL & glfcdMatricula & ","
        sSQL = sSQL & glfSqcontrato & ","
        sSQL = sSQL & "#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#,"
        sSQL = sSQL & partpRegistro & ","

        ' ----- Carrega data de admissão do funcionário
        sAdmissao = modComum.BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "dtAdmissao")

        ' The admission date is read from the employee record as a string and reformatted into the
        ' same #mm/dd/yyyy# literal form.
        sSQL = sSQL & "#" & VB6Methods.Format6(sAdmissao, "mm/dd/yyyy", 0, 0) & "#,"
        sSQL = sSQL & Val(parCdCargo) & ","
        ' Text values are wrapped in double quotes, with embedded quotes doubled by
        ' supDuplicaAspas. Appending "" turns a Nothing argument into an empty string first.
        sSQL = sSQL & """" & modSULIB.supDuplicaAspas(parcdFuncaoCargo & "") & """" & ","
        sSQL = sSQL & Val(parnrNivelCargo) & ","
        sSQL = sSQL & Val(parcdMotivoCargo) & ","
        sSQL = sSQL & Val(parcdFilial) & ","
        sSQL = sSQL & Val(parcdLocalTrabalho) & ","
        sSQL = sSQL & Val(parcdLocalContraCheque) & ","
        sSQL = sSQL & """" & modSULIB.supDuplicaAspas(partpPagamento & "") & """" & ","
        If Val(parcdEstruturaSalarial) > -1 Then
            sSQL = sSQL & Val(parcdEstruturaSalarial) & ","
        End If
        If Val(parcdGrupoFaixaSalarial) > -1 Then
            sSQL = sSQL & Val(parcdGrupoFaixaSalarial) & ","
        End If
        If Val(parnrSequenciaFaixa) > -1 Then
            sSQL = sSQL & Val(parnrSequenciaFaixa) & ","
        End If

        ' Each money or rate value is resolved in three ways. The literal "NULO" gives NULL. A
        ' number of -1 or less, including the default, also gives NULL. Anything else is written
        ' through supConverteNumeroFormatoAmericano. The string test comes first, so "NULO" is
        ' never compared with -1. For example, 0 is written as a value, while -1 becomes NULL.
        If parvlSalarioFaixa & "" <> "NULO" Then
            If parvlSalarioFaixa > -1 Then
                sSQL = sSQL & modSUSQL.supConverteNumeroFormatoAmericano(parvlSalarioFaixa) & ","
            Else
                sSQL = sSQL & "NULL" & ","
            End If
        Else
            sSQL = sSQL & "NULL" & ","
        End If

        If parvlCotacaoIndicadorFaixa & "" <> "NULO" Then
            If parvlCotacaoIndicadorFaixa > -1 Then
                sSQL = sSQL & modSUSQL.supConverteNumeroFormatoAmericano(parvlCotacaoIndicadorFaixa) & ","
            Else
                sSQL = sSQL & "NULL" & ","
            End If
        Else
            sSQL = sSQL & "NULL" & ","
        End If

        ' Any argument IsDate6 rejects becomes NULL instead of a date literal.
        If VB6Methods.IsDate6(pardtInicioFaixa) Then
            sSQL = sSQL & "#" & VB6Methods.Format6(pardtInicioFaixa, "mm/dd/yyyy", 0, 0) & "#,"
        Else
            sSQL = sSQL & " NULL" & ","
        End If

        If VB6Methods.IsDate6(pardtFinalFaixa) Then
            sSQL = sSQL & "#" & VB6Methods.Format6(pardtFinalFaixa, "mm/dd/yyyy", 0, 0) & "#,"
        Else
            sSQL = sSQL & "NULL" & ","
        End If

        If parvlSalarioFixo & "" <> "NULO" Then
            If parvlSalarioFixo > -1 Then
                sSQL = sSQL & modSUSQL.supConverteNumeroFormatoAmericano(parvlSalarioFixo) & ","
            Else
                sSQL = sSQL & "NULL" & ","
            End If
        Else
            sSQL = sSQL & "NULL" & ","
        End If

        If parvlCotacaoIndicadorFixo & "" <> "NULO" Then
            If parvlCotacaoIndicadorFixo > -1 Then
                sSQL = sSQL & modSUSQL.supConverteNumeroFormatoAmericano(parvlCotacaoIndicadorFixo) & ","
            Else
                sSQL = sSQL & "NULL" & ","
            End If
        Else
            sSQL = sSQL & "NULL" & ","
        End If

        If VB6Methods.IsDate6(pardtInicioFixo) Then
            sSQL = sSQL & "#" & VB6Methods.Format6(pardtInicioFixo, "mm/dd/yyyy", 0, 0) & "#,"
        Else
            sSQL = sSQL & "NULL,"
        End If

        If VB6Methods.IsDate6(pardtFinalFixo) Then
            sSQL = sSQL & "#" & VB6Methods.Format6(pardtFinalFixo, "mm/dd/yyyy", 0, 0) & "#,"
        Else
            sSQL = sSQL & "NULL,"
        End If

        ' Unlike the earlier codes, these are concatenated without Val, so the argument's own text
        ' form goes straight into the statement.
        sSQL = sSQL & parcdMotivoSalario & ","
        sSQL = sSQL & parcdVinculoEmpregaticio & ","
        sSQL = sSQL & parcdGrupoFuncional & ","
        sSQL = sSQL & parnrBancoCC & ","
        sSQL = sSQL & parnrAgenciaCC & ","

        ' Account number, check digit and account type are written unquoted when numeric and
        ' otherwise as quoted text. For example, a value like 12345-X is not numeric, so it is
        ' inserted inside double quotes.
        If VB6Methods.IsNumeric6(parnrContaCC) Then
            sSQL = sSQL & parnrContaCC & ","
        Else
            sSQL = sSQL & """" & modSULIB.supDuplicaAspas(parnrContaCC) & """" & ","
        End If

        If VB6Methods.IsNumeric6(pardgContaCC) Then
            sSQL = sSQL & pardgContaCC & ","
        Else
            sSQL = sSQL & """" & modSULIB.supDuplicaAspas(pardgContaCC) & """" & ","
        End If

        If VB6Methods.IsNumeric6(partpContaCC) Then
            sSQL = sSQL & partpContaCC & ","
        Else
            sSQL = sSQL & """" & modSULIB.supDuplicaAspas(partpContaCC) & """" & ","
        End If

        sSQL = sSQL & parcdAgenteNocivo & ","
        ' dtGravacao reuses glfDtInicioHistorico rather than the current clock, and the closing
        ' parenthesis completes the VALUES list.
        sSQL = sSQL & "#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ")"

        ' Mode 4 with no recordset argument runs the INSERT as a command. The result is negated
        ' and compared with 0. A True return becomes False, which equals 0, so the function
        ' returns True only when the call reports success.
        If (Not modSUSQL.supCreateRecordset(sSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma)) = 0 Then

            ' ----- Atualiza variavel de retorno para TRUE
            zzzGeraFichaFinanceiraHeader = True
        End If

        ' Leaving here keeps the success path from falling into the handler, which would reset the
        ' result to False.
        Exit Function

' Any runtime error after On Error lands here, including failures inside the SELECT, the admission
' lookup or the INSERT.
zzzGeraFichaFinanceiraHeader_Trata_Erro:
        ' ----- Sai Fora
        zzzGeraFichaFinanceiraHeader = False

    End Function

End Class
