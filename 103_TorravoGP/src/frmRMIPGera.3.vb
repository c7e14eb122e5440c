' Builds and writes one type-2 line of the RMIP export for the employee currently positioned in
' snpFuncionario. GeraRegistroTipo2 appends fields to LocRegistro, each followed by LocSeparador,
' taking text and codes from the employee row, from lookup queries run through the shared snpWk
' recordset, and from a family of Busca routines that each fill one form-level money variable. All
' SQL text is assembled in the global glbSQL, so each query has to be opened before the next one
' is built. The finished line is printed to locNroArquivo and counted in LocTotalReg.
Imports VBLibrary

Partial Class frmRMIPGera
    Inherits Torravo.GP.frmBase


    'Variavel que controla o valor pago a cada mes
    'variaveis que controlam os valores pagos a cada categoria




    Private Sub GeraRegistroTipo2()

        ' Because of Resume Next, a failing lookup or conversion does not abort the record:
        ' execution moves on to the next statement and the line is still printed.
        On Error Resume Next

        ' The record type marker "2" is always the first field.
        LocRegistro = "2" & LocSeparador
        ' Accents are removed before LimpaDados and the upper-casing, so the name field holds only
        ' the cleaned capital letters.
        locnome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
        locnome = UCase(LimpaDados(locnome, 0))

        ' The name field is always 40 characters. The first 40 characters are kept and spaces fill
        ' the rest, so a 25-character name gets 15 trailing spaces.
        LocRegistro = LocRegistro & (Mid$(UCase(locnome), 1, 40) & Space$(40 - VB6Methods.Len6(Mid$(locnome, 1, 40)))) & LocSeparador


        ' The CPF is written as 11 digits with leading zeros. For example, 12345678 becomes
        ' "00012345678".
        LocRegistro = LocRegistro & VB6Methods.Format6((snpFuncionario("nrCPF").Value), _
        "00000000000", 0, 0) & LocSeparador



        Dim i As Short

        '' Grau de Instrução 10 posições
        i = snpFuncionario("cdCargo").Value

        ' The RMIP education description comes from joining the local table to the RMIP table. Its
        ' lookup key is the Short value held in i.
        SULibrary.modSULIB.glbSQL = "SELECT A.cdGrauInstrucao, B.dsGrauInstrucao "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM RMIP2GrauInstrucao A, RMIPGrauInstrucao B "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where A.cdGrauInstrucao = " & i
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And A.cdGrauInstrucaoRMIP = B.cdGrauInstrucao"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
        End If
        ' The description is cut or padded to exactly 10 characters. When no row matches, the
        ' field is 10 spaces.
        If Not (snpWk.EOF) Then
            LocRegistro = LocRegistro & (Mid(UCase(snpWk("DsGrauInstrucao").Value), 1, 10) & _
                    Space$(10 - VB6Methods.Len6(Mid((snpWk("DsGrauInstrucao").Value), 1, 10)))) & LocSeparador
        Else
            LocRegistro = LocRegistro & Space(10) & LocSeparador
        End If
        ' snpWk is reused by every lookup here, including the one inside BuscaCargoComissao, so it
        ' is closed before the next query reopens it.
        snpWk.Close()

        ' The commission post field is whatever BuscaCargoComissao returns, which is "0" when
        ' nothing is found.
        LocRegistro = LocRegistro & BuscaCargoComissao(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, snpFuncionario("cdCargo").Value) & LocSeparador


        SULibrary.modSULIB.glbSQL = "SELECT A.cdLocalizacaoRMIP, A.cdLocalizacao "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM RMIP2Localizacao A, RMIPLocalizacao B "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where A.cdLocalizacao = " & snpFuncionario("cdMunicipio").Value
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And A.cdLocalizacaoRMIP = B.cdLocalizacao"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
        End If
        If Not (snpWk.EOF) Then
            ' The "0" format adds no padding, so this field's width follows the code's number of
            ' digits. When there is no mapping, the field is a single "0".
            LocRegistro = LocRegistro & VB6Methods.Format6((snpWk("cdLocalizacaoRMIP").Value), "0", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "0" & LocSeparador
        End If
        snpWk.Close()

        ' The money variables belong to the form and keep their value between employees. Each one
        ' is cleared before its Busca routine runs, so an earlier total cannot carry into this
        ' line.
        locvlSalario = 0
        Call BuscaValorSalario()

        If locvlSalario > 0 Then
            ' Only the integer part is written, zero-padded to 9 digits. For 1234.5, the "0.0000"
            ' format gives "1234,5000", the text before the comma is "1234", and the field becomes
            ' "000001234". The cents are dropped, and the split depends on a comma as the decimal
            ' separator. A zero or negative total becomes nine zeros.
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locvlSalario, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locvlSalario, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        ' Every remaining money field follows the same steps: clear the variable, let its Busca
        ' routine fill it, then write the integer part in 9 digits or nine zeros.
        locVlAdicTempServ = 0
        Call BuscaValorAdicTempServ()

        If locVlAdicTempServ > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlAdicTempServ, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlAdicTempServ, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlGratificacao = 0
        Call BuscaValorGratificacao()

        If locVlGratificacao > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlGratificacao, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlGratificacao, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        'Inicio Ferias

        locVlFerias = 0
        Call BuscaValorFerias()

        If locVlFerias > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlFerias, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlFerias, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        ' FIM Ferias


        locVl13Salario = 0
        Call BuscaValor13Salario()

        If locVl13Salario > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVl13Salario, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVl13Salario, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlOutrasVantNormais = 0
        Call BuscaValorOutrasVNormais()

        If locVlOutrasVantNormais > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlOutrasVantNormais, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlOutrasVantNormais, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlOutrasVantEventuais = 0
        Call BuscaValorOutrasVEventuais()

        If locVlOutrasVantEventuais > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlOutrasVantEventuais, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlOutrasVantEventuais, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlAtrasados = 0
        Call BuscaValorAtrasados()

        If locVlAtrasados > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlAtrasados, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlAtrasados, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlDescPrevid = 0
        Call BuscaValorDescPrevid()

        If locVlDescPrevid > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlDescPrevid, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlDescPrevid, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlFaltas = 0
        Call BuscaValorFaltas()

        If locVlFaltas > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlFaltas, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlFaltas, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlRedutor = 0
        Call BuscaValorRedutor()

        If locVlRedutor > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlRedutor, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlRedutor, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        locVlDevRest = 0
        Call BuscaValorDevolRest()

        If locVlDevRest > 0 Then
            LocRegistro = LocRegistro & VB6Methods.Format6(Mid(VB6Methods.Format6(locVlDevRest, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(locVlDevRest, "0.0000", 0, 0), ",") - 1), "000000000", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "000000000" & LocSeparador
        End If

        ' The identity number is cut or padded to exactly 12 characters.
        LocRegistro = LocRegistro & (UCase(Mid$(snpFuncionario("nrIdentidade").Value, 1, 12)) & Space$(12 - VB6Methods.Len6(Mid$(snpFuncionario("nrIdentidade").Value, 1, 12)))) _
        & LocSeparador

        ' The state abbreviation is looked up only when both cdUF and cdPais are non-zero.
        ' Otherwise the field is two spaces, which also covers a pair with no match.
        If (snpFuncionario("cdUF").Value And (snpFuncionario("cdPais").Value <> 0)) Then
            SULibrary.modSULIB.glbSQL = "SELECT  sgUF "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM UnidadeFederacao "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where cdPais = " & snpFuncionario("cdPais").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdUF = " & snpFuncionario("cdUF").Value
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
            End If
            If Not (snpWk.EOF) Then
                LocRegistro = LocRegistro & snpWk("sgUF").Value & LocSeparador
            Else
                LocRegistro = LocRegistro & "  " & LocSeparador
            End If
            snpWk.Close()
        Else
            LocRegistro = LocRegistro & "  " & LocSeparador
        End If


        ' The last field is the escala's hours per day times 6. For example, 8 hours a day gives
        ' "48". No separator follows it.
        SULibrary.modSULIB.glbSQL = "SELECT NrHorasDia "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM Escala "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where  cdEscala = " & snpFuncionario("cdEscalaTrabalho").Value
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
        End If
        If Not (snpWk.EOF) Then
            LocDiasSemana = (snpWk("nrHorasDia").Value * 6)
            LocRegistro = LocRegistro & (VB6Methods.Format6(LocDiasSemana, "00", 0, 0))
        Else
            LocRegistro = LocRegistro & ("00")
        End If
        snpWk.Close()



        Call TiraEnter()
        ' trata registro

        VB6FileMethods.FilePrintLine6(locNroArquivo, LocRegistro)
        ' LocTotalReg counts each line printed here.
        LocTotalReg = LocTotalReg + 1
    End Sub
    ''' <summary>
    ''' Returns the commission post code for a matricula and contract. A manual maintenance row with
    ''' tpRegistro 0 takes priority over the cargo mapping. If that row exists but its content is
    ''' not numeric, the result stays "0" and the mapping table is not read.
    ''' </summary>
    Private Function BuscaCargoComissao(pcdMatricula, psqContrato, pCargo) As String
        Dim clocCargoCom As String
        clocCargoCom = "0"


        SULibrary.modSULIB.glbSQL = "SELECT * FROM RMIPManutencaoCadastral"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE tpRegistro = 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdMatricula = " & pcdMatricula
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND sqContrato = " & psqContrato
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
        End If

        If Not (snpWk.EOF) Then
            If VB6Methods.IsNumeric6(snpWk("dsConteudo").Value) Then
                ' Val drops leading zeros before the number is stored as text. For example, "007"
                ' gives "7".
                clocCargoCom = Val(snpWk("dsConteudo").Value)
            End If
        Else
            ' The mapping query is reached only when no maintenance row exists. snpWk is closed
            ' first because the same variable receives the new recordset.
            snpWk.Close()
            SULibrary.modSULIB.glbSQL = "SELECT A.cdCargoConfRMIP,B.dscargo "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM RMIP2CargoComConf A, RMIPCargoComConf B "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where A.cdCargo = " & pCargo
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And A.cdCargoConfRMIP = B.cdCargo"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Fwd, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
            End If
            If Not (snpWk.EOF) Then
                ' A mapped code of zero or less leaves the "0" default. A positive code returns
                ' the RMIP post's dsCargo text rather than the code itself.
                If snpWk("cdCargoConfRMIP").Value > 0 Then
                    clocCargoCom = snpWk("dsCargo").Value
                End If
            End If
        End If
        ' Whichever of the two recordsets is open at this point is the one closed here.
        snpWk.Close()

        BuscaCargoComissao = clocCargoCom

    End Function

    ''' <summary>
    ''' Totals the salary entries of the current employee's contract from the snpFilterFicha ledger
    ''' into locvlSalario. The caller clears locvlSalario before this runs.
    ''' </summary>
    Private Sub BuscaValorSalario()

        ' The filter is built in the shared glbSQL from the matricula and contract, and
        ' locSqlSalario is appended directly after the contract number.
        SULibrary.modSULIB.glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & locSqlSalario
        Me.snpFilterFicha.Filter = SULibrary.modSULIB.glbSQL
        ' A snapshot opened from the filtered recordset holds only the matching entries, and
        ' snpWork is walked through them.
        Me.snpWork = Me.snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
        While (Not Me.snpWork.EOF)
            ' CalculaValor gets category 1 and each entry's operation, value kind, category,
            ' monthly amount, full amount and rectification flag. CalculaValor is the only call in
            ' this loop that can change locvlSalario.
            CalculaValor(1, Me.snpWork("inOperacao").Value, Me.snpWork("InValor").Value, Me.snpWork("TpCategoria").Value,
                          Me.snpWork("vlMensal").Value, Me.snpWork("vlIntegral").Value, Me.snpWork("inRetificacao").Value)

            Me.snpWork.MoveNext()

        End While

        Me.snpWork.Close()

        ' A net negative total is floored at 0, so the salary field is then written as nine zeros.
        If locvlSalario < 0 Then
            locvlSalario = 0
        End If

    End Sub

End Class
