' Inserts one financial-record header row into FichaFinanceiraHeader for the current registration,
' contract and history start date, unless a row with that key already exists.
' zzzGeraFichaFinanceiraHeaderP first runs an existence query, then builds the INSERT column by
' column from the keyed values in parParametros. It then runs the INSERT through
' supCreateRecordset. The shared fields glfcdMatricula, glfSqcontrato and glfDtInicioHistorico
' must be set before the call, because they supply the row key. zzzNumeroSQL turns a value into a
' culture-independent numeric literal, or into NULL.
Imports VBLibrary
Imports SULibrary
Partial Public Class clsHistorico
    ''' <summary>
    ''' Returns True when a matching row already exists or when the INSERT succeeds. Returns False
    ''' when either statement fails to run or when a runtime error occurs before a success point.
    ''' </summary>
    Private Function zzzGeraFichaFinanceiraHeaderP(ByVal parParametros As Object) As Boolean

        Dim rsTemp As DAORecordset

        Dim strSQL As String
        Dim luDtAdmissao As String

        ' Any error jumps to the closing label and returns whatever result is set at that moment,
        ' which is False until one of the success assignments runs.
        On Error GoTo Err_Encerra

        zzzGeraFichaFinanceiraHeaderP = False

        strSQL = ""
        strSQL = strSQL & "SELECT TOP 1 cdMatricula "
        strSQL = strSQL & " FROM FICHAFINANCEIRAHEADER "
        strSQL = strSQL & " WHERE cdMatricula = " & glfcdMatricula
        strSQL = strSQL & " AND sqContrato = " & glfSqcontrato
        strSQL = strSQL & " AND tpRegistro = " & zzzNumeroSQL(parParametros("tpRegistro"))
        ' Dates are written as #mm/dd/yyyy# literals, so the month-first order does not depend on
        ' the machine's regional settings.
        strSQL = strSQL & " AND dtCompetencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.glbPlataforma, rsTemp) Then
            Exit Function
        End If
        ' A row with the same registration, contract, record type and competence date counts as
        ' already done, so calling this twice never inserts a second row.
        If Not rsTemp.EOF Then
            zzzGeraFichaFinanceiraHeaderP = True
            rsTemp.Close()
            Exit Function
        End If
        rsTemp.Close()

        ' The column list and the VALUES list are built separately and must stay in the same order
        ' and count. Each optional column below is tested with the same condition in both places.
        strSQL = " INSERT INTO FichaFinanceiraHeader"
        strSQL = strSQL & " ("
        strSQL = strSQL & " cdMatricula,"
        strSQL = strSQL & " sqContrato,"
        strSQL = strSQL & " dtCompetencia,"
        strSQL = strSQL & " tpRegistro,"
        strSQL = strSQL & " dtAdmissao,"
        strSQL = strSQL & " cdCargo,"
        strSQL = strSQL & " cdFuncaoCargo,"
        strSQL = strSQL & " nrNivelCargo,"
        strSQL = strSQL & " cdMotivoCargo,"
        strSQL = strSQL & " cdFilial,"
        strSQL = strSQL & " cdLocalTrabalho,"
        strSQL = strSQL & " cdLocalContraCheque,"
        strSQL = strSQL & " tpPagamento,"
        ' Val returns 0 for a missing or non-numeric value, so that column is still included. Only
        ' a negative value such as -1 leaves the column out, along with its value.
        If Val(parParametros("cdEstruturaSalarial")) > -1 Then
            strSQL = strSQL & " cdEstruturaSalarial,"
        End If
        If Val(parParametros("cdGrupoFaixaSalarial")) > -1 Then
            strSQL = strSQL & " cdGrupoFaixaSalarial,"
        End If
        If Val(parParametros("nrSequenciaFaixa")) > -1 Then
            strSQL = strSQL & "  nrSequenciaFaixa,"
        End If
        strSQL = strSQL & " vlSalarioFaixa,"
        strSQL = strSQL & " vlCotacaoIndicadorFaixa,"
        strSQL = strSQL & " dtInicioFaixa,"
        strSQL = strSQL & " dtFinalFaixa,"
        strSQL = strSQL & " vlSalarioFixo,"
        strSQL = strSQL & " vlCotacaoIndicadorFixo,"
        strSQL = strSQL & " dtInicioFixo,"
        strSQL = strSQL & " dtFinalFixo,"
        strSQL = strSQL & " cdMotivoSalario,"
        strSQL = strSQL & " cdVinculoEmpregaticio,"
        strSQL = strSQL & " cdGrupoFuncional,"
        strSQL = strSQL & " nrBancoCC,"
        strSQL = strSQL & " nrAgenciaCC,"
        strSQL = strSQL & " nrContaCC,"
        strSQL = strSQL & " dgContaCC,"
        strSQL = strSQL & " tpContaCC,"
        strSQL = strSQL & " cdAgenteNocivo,"
        strSQL = strSQL & " dtGravacao"
        strSQL = strSQL & " )"
        strSQL = strSQL & " VALUES ( "
        strSQL = strSQL & glfcdMatricula & ","
        strSQL = strSQL & glfSqcontrato & ","
        strSQL = strSQL & "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#,"
        strSQL = strSQL & zzzNumeroSQL(parParametros("tpRegistro")) & ","

        ' The admission date is read from the employee's stored data, not from parParametros.
        luDtAdmissao = BuscaInformacaoFuncionario(CStr(glfcdMatricula), CStr(glfSqcontrato), "dtAdmissao")


        strSQL = strSQL & "#" & Format6(luDtAdmissao, "mm/dd/yyyy", 0, 0) & "#,"


        strSQL = strSQL & Val(parParametros("cdCargo")) & ","


        ' Text columns are wrapped in double quotes, with embedded quotes doubled by
        ' supDuplicaAspas. Appending "" forces the parameter to a string first.
        strSQL = strSQL & """" & supDuplicaAspas(parParametros("cdFuncaoCargo") & "") & """" & ","

        strSQL = strSQL & Val(parParametros("nrNivelCargo")) & ","
        strSQL = strSQL & Val(parParametros("cdMotivoCargo")) & ","
        strSQL = strSQL & Val(parParametros("cdFilial")) & ","
        strSQL = strSQL & Val(parParametros("cdLocalTrabalho")) & ","
        strSQL = strSQL & Val(parParametros("cdLocalContracheque")) & ","
        strSQL = strSQL & """" & supDuplicaAspas(parParametros("tpPagamento") & "") & """" & ","

        If Val(parParametros("cdEstruturaSalarial")) > -1 Then
            strSQL = strSQL & Val(parParametros("cdEstruturaSalarial")) & ","
        End If

        If Val(parParametros("cdGrupoFaixaSalarial")) > -1 Then
            strSQL = strSQL & Val(parParametros("cdGrupoFaixaSalarial")) & ","
        End If

        If Val(parParametros("nrSequenciaFaixa")) > -1 Then
            strSQL = strSQL & Val(parParametros("nrSequenciaFaixa")) & ","
        End If

        ' Either the text "NULO" or a value below -1 yields NULL. For example, -1 gives NULL, 0 is
        ' written as 0, and 1500 is written through supConverteNumeroFormatoAmericano.
        If parParametros("vlSalarioFaixa") & "" <> "NULO" Then
            If parParametros("vlSalarioFaixa") > -1 Then
                strSQL = strSQL & supConverteNumeroFormatoAmericano(parParametros("vlSalarioFaixa")) & ","
            Else
                strSQL = strSQL & "NULL" & ","
            End If
        Else
            strSQL = strSQL & "NULL" & ","
        End If

        If parParametros("vlCotacaoIndicadorFaixa") & "" <> "NULO" Then
            If parParametros("vlCotacaoIndicadorFaixa") > -1 Then
                strSQL = strSQL & supConverteNumeroFormatoAmericano(parParametros("vlCotacaoIndicadorFaixa")) & ","
            Else
                strSQL = strSQL & "NULL" & ","
            End If
        Else
            strSQL = strSQL & "NULL" & ","
        End If

        ' Any value that IsDate6 rejects, including an empty one, is stored as NULL rather than
        ' failing the insert.
        If IsDate6(parParametros("dtInicioFaixa")) Then
            strSQL = strSQL & "#" & Format6(parParametros("dtInicioFaixa"), "mm/dd/yyyy", 0, 0) & "#,"
        Else
            strSQL = strSQL & " NULL,"
        End If

        If IsDate6(parParametros("dtFinalFaixa")) Then
            strSQL = strSQL & "#" & Format6(parParametros("dtFinalFaixa"), "mm/dd/yyyy", 0, 0) & "#,"
        Else
            strSQL = strSQL & "NULL,"
        End If

        If parParametros("vlSalarioFixo") & "" <> "NULO" Then
            If parParametros("vlSalarioFixo") > -1 Then
                strSQL = strSQL & supConverteNumeroFormatoAmericano(parParametros("vlSalarioFixo")) & ","
            Else
                strSQL = strSQL & "NULL" & ","
            End If
        Else
            strSQL = strSQL & "NULL" & ","
        End If

        If parParametros("vlCotacaoIndicadorFixo") & "" <> "NULO" Then
            If parParametros("vlCotacaoIndicadorFixo") > -1 Then
                strSQL = strSQL & supConverteNumeroFormatoAmericano(parParametros("vlCotacaoIndicadorFixo")) & ","
            Else
                strSQL = strSQL & "NULL" & ","
            End If
        Else

            strSQL = strSQL & "NULL" & ","
        End If

        If IsDate6(parParametros("dtInicioFixo")) Then
            strSQL = strSQL & "#" & Format6(parParametros("dtInicioFixo"), "mm/dd/yyyy", 0, 0) & "#,"
        Else
            strSQL = strSQL & "NULL,"
        End If

        If IsDate6(parParametros("dtFinalFixo")) Then
            strSQL = strSQL & "#" & Format6(parParametros("dtFinalFixo"), "mm/dd/yyyy", 0, 0) & "#,"
        Else
            strSQL = strSQL & "NULL,"
        End If

        ' For these codes, a non-numeric value becomes NULL through zzzNumeroSQL, whereas the Val
        ' calls above turn it into 0.
        strSQL = strSQL & zzzNumeroSQL(parParametros("cdMotivoSalario")) & ","
        strSQL = strSQL & zzzNumeroSQL(parParametros("cdVinculoEmpregaticio")) & ","
        strSQL = strSQL & zzzNumeroSQL(parParametros("cdGrupoFuncional")) & ","

        ' Bank and agency fall back to 0 when not numeric. A numeric value is copied as its
        ' original text, not passed through Val, so that exact text appears in the statement.
        If IsNumeric6(parParametros("nrBancoCC")) Then
            strSQL = strSQL & parParametros("nrBancoCC") & ","
        Else
            strSQL = strSQL & "0" & ","
        End If

        If IsNumeric6(parParametros("nrAgenciaCC")) Then
            strSQL = strSQL & parParametros("nrAgenciaCC") & ","
        Else
            strSQL = strSQL & "0" & ","
        End If

        ' Account number, check digit and account type fall back to a quoted string instead of 0,
        ' so non-numeric values such as ones containing letters are kept as text.
        If IsNumeric6(parParametros("nrContaCC")) Then
            strSQL = strSQL & parParametros("nrContaCC") & ","
        Else
            strSQL = strSQL & """" & supDuplicaAspas(parParametros("nrContaCC")) & """" & ","
        End If

        If IsNumeric6(parParametros("dgContaCC")) Then
            strSQL = strSQL & parParametros("dgContaCC") & ","
        Else
            strSQL = strSQL & """" & supDuplicaAspas(parParametros("dgContaCC")) & """" & ","
        End If

        If IsNumeric6(parParametros("tpContaCC")) Then
            strSQL = strSQL & parParametros("tpContaCC") & ","
        Else
            strSQL = strSQL & """" & supDuplicaAspas(parParametros("tpContaCC")) & """" & ","
        End If


        strSQL = strSQL & zzzNumeroSQL(parParametros("cdAgenteNocivo")) & ","
        ' dtGravacao receives the same history start date as dtCompetencia, not the current date.
        strSQL = strSQL & "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#)"

        ' dbExecute runs the INSERT without returning rows. If it fails, the function ends with
        ' False and nothing is inserted.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, SULibrary.glbPlataforma) Then
            Exit Function
        End If

        zzzGeraFichaFinanceiraHeaderP = True

Err_Encerra:

    End Function

    ''' <summary>
    ''' Formats the number with Val and InvariantCulture, so the decimal separator is always a
    ''' point: 2.5 becomes "2.5" whatever the regional settings, 7 becomes "7", and a value that
    ''' IsNumeric6 rejects becomes the literal NULL.
    ''' </summary>
    Private Function zzzNumeroSQL(ByVal parValor As Object) As String
        If IsNumeric6(parValor) Then
            Return Val(parValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function
End Class
