' Sets the amounts, quantities and flags of the INSS-related verba entries in the shared
' arrayVerbaFicha table for the employee in sncFuncionario, always reaching an entry through
' arrayVerbaApontador, which maps a verba code to its slot. The routine first queries whether
' another contract of the same person already has a monthly folha entry, then fills values from
' BuscaEncargosAnterior and BuscaValorFicha according to TpInss, the calculation type in
' GlcTipoCalculo and the option in GlcOpcaoCalculo. GlcTipoCalculo is switched from 9 to 1 in
' several places and later assigned from lcLocalEncargos, so lookups in between see the switched
' type. Rates from glbTabelaInstalacaoFPAS and the rows of sncContribuicaoTerceiro then fill the
' percentage entries, and the routine ends by calling EncargosINSS13sConselheiroTutelar and
' EncargosINSSFeriascomVencimentos. A failed query, or a TpInss other than C, T, 1 or 2, ends it
' early and skips every later step.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Extencoes
Imports GP.Calculo

Partial Module modCALCULO

    ''' <summary>
    ''' Takes no parameters and works only on module state. An enabled entry always gets the same
    ''' set of flags: inGravaFicha "S", InHabilitadoMovto "S" (or "I" for a few entries),
    ''' inHabilitadoProcesso "N" and tpHabilitacao "B". Any entry not touched on the path taken
    ''' keeps whatever an earlier step put in it.
    ''' </summary>
    Public Sub EncargosINSSFolha()
        ' Holds -1 when another contract of the same person has a FichaFinanceira row of type 9,
        ' verba 1260, in this competence, and that contract is not in locMatriculasExcluiFolha.
        ' Otherwise it holds 0. The code tests it with Not, so it must only ever hold 0 or -1.
        Dim lnFunFolhaMensal As Short
        Dim linLacou As Short
        ' Becomes -1 when the contract found by the query is in locMatriculasExcluiFolha. It
        ' starts at 0 and is never reset, because the check runs only once.
        Dim inRet As Short
        ' Holds GlcTipoCalculo before the type is switched from 9 to 1, so the type can be
        ' assigned back after the lookups that need the switched value.
        Dim lcLocalEncargos As Short
        ' Receives the rows of the multi-contract query. Passing it to supCreateRecordset keeps
        ' these rows apart from glbSnapShot, which the first query uses.
        Dim lcRsFuncionario As DAORecordset

        ' The monthly-folha check runs only for an employee whose TemRescisaoOutras is 1 and whose
        ' glcDtRescisao holds no valid date. In every other case lnFunFolhaMensal stays 0, and
        ' every later test treats the employee as having no such folha.
        If (sncFuncionario("TemRescisaoOutras").Value = 1 And Not IsDate6(glcDtRescisao)) Then
            '    =========================================
            '       VERIFICA SE EXISTE MOVIMENTO DE FOLHA MENSAL
            '    =========================================
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato,"
            ' The three subqueries filter only by the person's cdPessoa and not by the outer row.
            ' Every row returned therefore carries the same TemFolhaMensal, cdMatriculaF and
            ' sqContratoF. The outer join with HistoricoRescisao only decides whether any row
            ' comes back, that is, whether another contract of the person has a termination
            ' record.
            glbSQL = glbSQL & "(Select count(*) from FichaFinanceira,Funcionario"
            glbSQL = glbSQL & "   where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            ' The date literal sits between # signs in month/day/year order, which this SQL
            ' dialect expects. That is why the date is formatted mm/dd/yyyy and not in the local
            ' order.
            glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   and tpCalculo = 9"
            glbSQL = glbSQL & "   and cdVerba = 1260"
            glbSQL = glbSQL & "   and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value & ") as TemFolhaMensal,"
            glbSQL = glbSQL & "(Select top 1 FichaFinanceira.cdMatricula from FichaFinanceira,Funcionario"
            glbSQL = glbSQL & "   where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   and tpCalculo = 9"
            glbSQL = glbSQL & "   and cdVerba = 1260"
            glbSQL = glbSQL & "   and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value & ") as cdMatriculaF,"
            glbSQL = glbSQL & "(Select top 1 FichaFinanceira.sqContrato from FichaFinanceira,Funcionario"
            glbSQL = glbSQL & "   where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   and tpCalculo = 9"
            glbSQL = glbSQL & "   and cdVerba = 1260"
            glbSQL = glbSQL & "   and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value & ") as sqContratoF"
            glbSQL = glbSQL & "   from HistoricoRescisao,Funcionario"
            glbSQL = glbSQL & " where Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value
            glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoRescisao.cdMatricula"
            glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoRescisao.sqContrato"
            ' Excludes the contract being calculated: a row qualifies when either its matricula or
            ' its contract sequence differs from the current one.
            glbSQL = glbSQL & "   and (Funcionario.cdMatricula <> " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "   or Funcionario.sqContrato <> " & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " order by (Funcionario.cdMatricula+Funcionario.sqContrato) desc"

            ' After the call, the code reads the result from glbSnapShot. If supCreateRecordset
            ' fails, the routine exits here before any verba entry is touched.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF = False Then
                ' The count goes through TrataNulo before the comparison. Only a count of exactly
                ' 1 goes on, so a person with two or more matching rows is not flagged.
                If TrataNulo(glbSnapShot("TemFolhaMensal").Value, "V") = 1 Then
                    ' Scans locMatriculasExcluiFolha from index 1 up to its upper bound. A
                    ' contract listed there does not count as a monthly folha.
                    For linLacou = 1 To UBound6(locMatriculasExcluiFolha)
                        If glbSnapShot("cdMatriculaF").Value = locMatriculasExcluiFolha(linLacou).cdMatricula And glbSnapShot("sqContratoF").Value = locMatriculasExcluiFolha(linLacou).Sqcontrato Then
                            inRet = -1
                        End If
                    Next
                    ' inRet is a Short used as a flag. Not 0 gives -1 (true) and Not -1 gives 0,
                    ' so lnFunFolhaMensal is set only when no match was found in the list.
                    If Not inRet Then
                        lnFunFolhaMensal = -1
                    End If
                End If
            End If
            ' Closed whether or not a row was read.
            glbSnapShot.Close()
        End If

        '    =========================================
        '       VERIFICA SE EXISTE FUNCIONARIO COM
        '       CONTRIBUICAO DE TERCEIROS(SENAI-SENAC
        '       SEBRAE-CNI)
        '    =========================================

        If sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T" Then
            ' For TpInss C or T, verbas 1110 and 1127 are enabled with the standard flags before
            ' any amount is computed. Their values are not changed here.
            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).tpHabilitacao.Value = "B"
            ' The next block runs only when locInDescIRRFeINSS is exactly -1. Any other value
            ' takes the Else branch, which builds 1302 from three lookups instead.
            If locInDescIRRFeINSS = -1 Then

                lcLocalEncargos = GlcTipoCalculo
                ' When TemRescisaoOutras is 1 and locinNaoTransitaRescFolha is set, a type-9
                ' calculation is treated as type 1 from here on. lcLocalEncargos keeps the 9.
                If sncFuncionario("TemRescisaoOutras").Value = 1 And locinNaoTransitaRescFolha And GlcTipoCalculo = 9 Then GlcTipoCalculo = 1
                ' 1406 is read straight from the current contract's ficha with type 9 fixed in the
                ' call, so it does not follow the switch above.
                arrayVerbaFicha(arrayVerbaApontador(1406).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, _
                    sncFuncionario("Sqcontrato").Value, glcDataCalculo, 9, 1, 1213, "W")
                arrayVerbaFicha(arrayVerbaApontador(1406).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1406).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1406).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1406).Apontador).tpHabilitacao.Value = "B"

                ' EncargosINSSFolha1260 receives the type saved before the switch, while
                ' GlcTipoCalculo itself may already be 1 during the call.
                EncargosINSSFolha1260(lcLocalEncargos)

                ' This test uses the possibly switched type. When the switch turned 9 into 1,
                ' nothing is added to 1260 here.
                If GlcTipoCalculo = 9 Then
                    arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral += BuscaEncargosAnterior(2, glcDataCalculo, locDtPagtoFolha, 1213, 0, 1260)
                End If

                ' 1302 and 1370 are filled only when all of these hold: 1260 ended positive,
                ' TemRescisaoOutras is 1, the type is 9 or the option is 5, and lnFunFolhaMensal
                ' is 0 (Not 0 is -1).
                If (arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral > 0 And _
                    sncFuncionario("TemRescisaoOutras").Value = 1 And (GlcTipoCalculo = 9 Or GlcOpcaoCalculo = 5) And Not lnFunFolhaMensal) Then
                    ' qtIntegral of 1302 becomes 1 before the base is tested. It stays 1 even when
                    ' the base later turns out to be at or above the limit.
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 1
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0

                    ' Saves the type current at this point, which is already 1 if the earlier
                    ' switch applied. The value stored here is what gets assigned back after this
                    ' block.
                    lcLocalEncargos = GlcTipoCalculo
                    If sncFuncionario("TemRescisaoOutras").Value = 1 And locinNaoTransitaRescFolha And GlcTipoCalculo = 9 Then GlcTipoCalculo = 1

                    ' Adds onto whatever 1370 already holds.
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 1110, 0, 1370)
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0

                    ' The base is the sum of three type-1 lookups, for codes 3123, 3205 and 1314.
                    ' Example: 1000 + 200 + 0 gives 1200. With locVlFinalIntervalo at 1500 the
                    ' amounts below are filled in; with 1000 the base is cleared instead.
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo = BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 3123, -1, 1302)
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo += BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 3205, -1, 1302)
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo += BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 1314, -1, 1302)

                    ' If locVlFinalIntervalo is 0, a base that is not negative never qualifies.
                    ' The extra True argument is passed only to the three lookups inside this
                    ' branch.
                    If (arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo < locVlFinalIntervalo) Then
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 1110, -1, 1302, True)
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral += BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 1160, -1, 1302, True)
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral += BuscaEncargosAnterior(1, glcDataCalculo, locDtPagtoFolha, 1309, -1, 1302, True)
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlAuxiliar = 0.99999
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "S"
                        ' This entry is marked "I" in InHabilitadoMovto instead of "S".
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).tpHabilitacao.Value = "B"
                    Else
                        ' At or above the limit, only the base is cleared. vlIntegral keeps the 0
                        ' set at the start of the block, and the flags of 1302 are left as they
                        ' were.
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo = 0
                    End If

                    ' Assigns back the type saved at the start of this block.
                    GlcTipoCalculo = lcLocalEncargos

                End If

                '        ====================================================================
                '           VERIFICA SE EXISTE FUNCIONARIO COM MULTI CONTRATOS QUE NAO
                '           FILTROU NAS OPCOES ANTERIORES
                '        ====================================================================

                If (arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0 And _
                    (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 And _
                    sncFuncionario("TemMultiContrato").Value > 0 And sncFuncionario("TemRescisaoOutras").Value > 0) And Not lnFunFolhaMensal) Then

                    ' Runs only when all of these hold: 1260 stayed 0, the type is 10 with option
                    ' 3, the person has other contracts and other terminations, and no monthly
                    ' folha was found. The query lists the person's other contracts that have a
                    ' FichaFinanceira row in this competence. That row must be of type 10 (the
                    ' current type, which the condition requires) or of type TipoCalculo.Rescisao.
                    glbSQL = "Select cdMatricula, sqContrato from Funcionario"
                    glbSQL = glbSQL & " where Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value
                    glbSQL = glbSQL & " and (Funcionario.cdMatricula <> " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " or Funcionario.sqContrato <> " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & " and (exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
                    glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato  = Funcionario.sqContrato "
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and tpCalculo = " & GlcTipoCalculo & ")"
                    glbSQL = glbSQL & " or "
                    glbSQL = glbSQL & " exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
                    glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato  = Funcionario.sqContrato "
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and tpCalculo = " & TipoCalculo.Rescisao & ")"
                    glbSQL = glbSQL & " )"
                    ' Rows come back in ascending order, and only the first contract returned is
                    ' used below.
                    glbSQL = glbSQL & " order by cdMatricula+sqContrato asc"
                    ' A failed query ends the whole routine and skips everything below, including
                    ' the two final calls.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRsFuncionario) Then Exit Sub
                    If Not lcRsFuncionario.EOF Then
                        ' The first contract's Rescisao-type value for 1110 is added onto whatever
                        ' 1370 already holds.
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaValorFicha("B", "VM", lcRsFuncionario("cdMatricula").Value, lcRsFuncionario("Sqcontrato").Value, glcDataCalculo, TipoCalculo.Rescisao, 1, 1110, "W")
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0
                    End If
                    lcRsFuncionario.Close()
                End If
            Else
                ' Without locInDescIRRFeINSS = -1, 1302 is rebuilt from zero, and the next steps
                ' use vlMensal as a running total.
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0

                '        ==========================================================
                '           CALCULO INSS EMPREGADO DE CONTRIBUICAO DE AUTONOMOS E
                '           AVULSO ALIQUOTA 15,00% (GPS) - RESCISAO
                '        ==========================================================

                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1160, -1, 1302)
                ' vlIntegral serves as scratch: each lookup lands in it and is added to vlMensal,
                ' and at the end the total is moved back. Example: 50 for 1160, 30 for 1309 and 20
                ' for 1110 leave vlIntegral at 100 and vlMensal at 0.
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1309, -1, 1302)
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral

                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1110, -1, 1302)

                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal
                ' vlMensal is cleared, so the total lives only in vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = 0

                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).tpHabilitacao.Value = "B"
            End If
        Else
            ' For a TpInss other than C or T, 1127 is built from the employee's own encargo
            ' lookup.
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, -1, 1127)

            ' The fifth argument of the 1127 lookup is 0 when another contract already has a
            ' monthly folha and -1 otherwise.
            If lnFunFolhaMensal Then
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, 0, 1127)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, -1, 1127)
            End If

            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "S"
            ' Marked "I" in InHabilitadoMovto, unlike the "S" used for most entries.
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "I"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).tpHabilitacao.Value = "B"

            ' Only TpInss 1 or 2 continue from this branch, so everything below runs only for
            ' TpInss C, T, 1 or 2.
            If Not (sncFuncionario("TpInss").Value = "1" Or sncFuncionario("TpInss").Value = "2") Then
                Exit Sub
            End If
        End If

        '    ==========================================================
        '       CALCULO INSS EMPREGADO DE CONTRIBUICAO DE AUTONOMOS E
        '       AVULSO ALIQUOTA 11,00%
        '    ==========================================================
        lcLocalEncargos = GlcTipoCalculo
        ' The same switch of type 9 to 1 as above. lcLocalEncargos keeps the type from before the
        ' switch until the pro-labore check further down.
        If sncFuncionario("TemRescisaoOutras").Value = 1 And locinNaoTransitaRescFolha And GlcTipoCalculo = 9 Then GlcTipoCalculo = 1
        ' The quantities of 1344 are cleared here; its value is set or built below.
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).QtMensal = 0

        ' For types 2 and 10, 1344 is assigned only under option 3. Without option 3 the value is
        ' not reset here, and the later additions build on whatever it held. When both conditions
        ' hold, the second assignment wins, and it passes glcDataCalculo where the first passes
        ' locDtPagtoFolha.
        If GlcTipoCalculo = 2 Or GlcTipoCalculo = 10 Then
            If (sncFuncionario("TemMultiContrato").Value > 0 And GlcOpcaoCalculo = 3) Then
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3123, -1, 1344)
            End If
            If (sncFuncionario("TemRescisaoOutras").Value > 0 And GlcOpcaoCalculo = 3) Then
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, glcDataCalculo, 3123, -1, 1344)
            End If
        Else
            ' Every other type starts 1344 from the 3123 lookup.
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3123, -1, 1344)
        End If

        ' The vacation amount (1215) is added with a lookup date chosen by the multi-vacation
        ' state. Zero-padded yyyy/mm strings sort in calendar order, so the string comparisons
        ' below test whether the vacation payment month is earlier than the folha month.
        If (sncFuncionario("TemMultiFerias").Value = 3 Or sncFuncionario("inTemFerias1TercoMPV827").Value = 1) Then
            If IsNull(sncFuncionario("dtPagtoFeriasCI").Value) Then
                ' Inside this branch TemMultiFerias is 3 or inTemFerias1TercoMPV827 is 1, so
                ' TemMultiFerias = 2 can hold here only together with that flag. An earlier
                ' vacation month uses locDtPagtoFerias as the lookup date; otherwise
                ' locDtPagtoFolha is used.
                If (IsDate6(locDtPagtoFerias) And sncFuncionario("TemMultiFerias").Value = 2) And Format6(locDtPagtoFerias, "yyyy/mm") < Format6(locDtPagtoFolha, "yyyy/mm") Then
                    arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1215, -1, 1344)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, -1, 1344)
                End If
            Else
                ' A stored dtPagtoFeriasCI takes the place of both dates and is passed as text.
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, CStr(sncFuncionario("dtPagtoFeriasCI").Value), 1215, -1, 1344)
            End If

        ElseIf sncFuncionario("TemMultiFerias").Value = 2 Then
            ' For TemMultiFerias = 2, 1215 is fetched at the vacation date when vacation was paid
            ' in an earlier month. Otherwise both 1215 and 1314 are added at the folha date.
            If IsDate6(locDtPagtoFerias) And Format6(locDtPagtoFerias, "yyyy/mm") < Format6(locDtPagtoFolha, "yyyy/mm") Then
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1215, -1, 1344)
            Else
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, -1, 1344)
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1314, -1, 1344)
                If (locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 9) Then
                    ' vlBaseCalculo is a snapshot of vlIntegral at this moment, so amounts added
                    ' to 1344 further down are not included in it.
                    arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral
                End If
            End If
        ElseIf sncFuncionario("TemFeriasOutras").Value = 0 Or _
            ((locinPgtoSalarioMesFerias = "S" And (GlcTipoCalculo = 3 Or GlcTipoCalculo = 9)) And sncFuncionario("TemMultiFerias").Value = 1) Or _
            (locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 9) And sncFuncionario("TemMultiFerias").Value = 1 Then
            ' Because And binds tighter than Or, the ElseIf above reads as: TemFeriasOutras = 0,
            ' or (S and type 3 or 9 and TemMultiFerias = 1), or (N and type 9 and TemMultiFerias =
            ' 1). VB evaluates every part, since Or and And do not short-circuit.
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, -1, 1344)
            ' This test groups the same way, but its last part accepts TemMultiFerias 0 as well as
            ' 1. When the branch was entered through TemFeriasOutras = 0, the base can therefore
            ' be set even with TemMultiFerias at 0.
            If (locinPgtoSalarioMesFerias = "S" And (GlcTipoCalculo = 3 Or GlcTipoCalculo = 9) And sncFuncionario("TemMultiFerias").Value = 1 _
                Or (locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 9) And sncFuncionario("TemMultiFerias").Value <= 1) Then
                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral
            End If
        End If

        ' Adds 1314 looked up one month before the folha payment date, with 0 as the fifth
        ' argument.
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, DateAdd6("m", -1, locDtPagtoFolha), 1314, 0, 1344)
        ' Comparing yyyy/mm/dd strings orders them by date. The previous month's 1213 amount is
        ' added only for type 9 when the ponto period ends before the reference period starts.
        If GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd") < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd") Then 'Atualiza Encargos da competência diferente da Ocorrencia
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, DateAdd6("m", -1, locDtPagtoFolha), 1213, 0, 1344)
        End If
        ' vlMensal of 1344 is forced to 0, so the amount is carried only in vlIntegral.
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).tpHabilitacao.Value = "B"

        '    ==========================================================
        '       VERIFICA SE EXISTE FUNCIONARIO COM PRO-LABORE MENOR
        '       QUE O SALARIO-MINIMO
        '    ==========================================================

        If (GlcTipoCalculo = 1 And _
            lcLocalEncargos = 9) And _
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = 0 Then
            ' GlcTipoCalculo = 1 together with lcLocalEncargos = 9 means the switch above applied.
            ' If 1344 is still 0 in that case, the type goes back to 9 and 1344 is reloaded from
            ' 3123 under type 9. Both paths leave GlcTipoCalculo equal to lcLocalEncargos.
            GlcTipoCalculo = lcLocalEncargos
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3123, -1, 1344)
        Else
            GlcTipoCalculo = lcLocalEncargos
        End If

        ' A type-9 calculation also adds the 1213 amount looked up under type 2.
        If GlcTipoCalculo = 9 Then
            arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral += BuscaEncargosAnterior(2, glcDataCalculo, locDtPagtoFolha, 1213, 0, 1344)
        End If

        '        ===========================================
        '           SALARIO FAMILIA
        '        ===========================================
        '           QUANDO O SALARIO DO FUNCIONARIO FOR MAIOR QUE O TETO
        '           DO SALARIO FAMILIA COMANDAR AQUI PARA AS VERBAS:
        '               1302 - INSS EMPREGADO SALARIO FAMILIA
        '            60.00010 CDI - SAL FAMILIA C/ CI'
        '            60.00020 SEM CDI - SAL FAMILIA S/ CI'
        If locVlFinalIntervalo > 0 Then
            ' The salary-family entries are set only when locVlFinalIntervalo is positive. 1209
            ' carries that limit in vlIntegral, locVlLimite as its base and GlfAliquotaINSSTeto as
            ' its complement text.
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlIntegral = locVlFinalIntervalo
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo = locVlLimite
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlComplemento.Value = GlfAliquotaINSSTeto
            arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).tpHabilitacao.Value = "B"
            ' 1205 is emptied when the monthly value of 1394 exceeds the limit, for any type, or
            ' when that of 1393 does in a type-1 calculation. Example: with a limit of 1500, a
            ' 1394 vlMensal of 2000 zeroes 1205, while 1400 in a type-9 calculation leaves it
            ' alone.
            If (GlcTipoCalculo = 1 And arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlMensal > locVlFinalIntervalo) Or _
                (arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlMensal > locVlFinalIntervalo) Then
                ' Zeroed, but still marked with the standard flags.
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1205).Apontador).tpHabilitacao.Value = "B"
            End If
        End If
        '        SALARIO FAMILIA FÉRIAS
        arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).inGravaFicha.Value = "S"
        ' 1212 and 1213 are enabled for every employee that reaches this point, whatever branch
        ' ran above.
        arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).tpHabilitacao.Value = "B"
        arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).tpHabilitacao.Value = "B"

        ' 3123 is enabled only if it is currently "N"; an "I" or "S" already set is left as it is.
        If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Any employee reaching this point already has one of these four TpInss values, so this
        ' block runs for all of them.
        If sncFuncionario("TpInss").Value = "C" Or _
            sncFuncionario("TpInss").Value = "T" Or _
            sncFuncionario("TpInss").Value = "1" Or _
            sncFuncionario("TpInss").Value = "2" Then
            '    ==========================================================
            '       CALCULO INSS EMPREGADO DE CONTRIBUIÇÃO SOBRE BASE DE
            '       CALCULO REDUZIDO 20,00%
            '    ==========================================================
            locInssEmpresa = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpresa
            ' The employer, SAT and agreement rates come from glbTabelaInstalacaoFPAS for the
            ' employee's cdInstalacaoFPAS. They are kept in the module-level loc fields for the
            ' steps below.
            locInssEmpresaSat = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcSatEmpresa
            locInssComConvenio = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpCConvenio
            locInssSemConvenio = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpSConvenio
            ' 3275 follows the same rule as 3123: it is enabled only when it is "N".
            If arrayVerbaFicha(arrayVerbaApontador(3275).Apontador).InHabilitadoMovto.Value = "N" Then
                arrayVerbaFicha(arrayVerbaApontador(3275).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3275).Apontador).InHabilitadoMovto.Value = "S"
            End If
            ' Every percentage entry has the same shape: qtIntegral 100, QtMensal the rate, both
            ' values 0, vlComplemento the rate as text followed by " %", and vlAuxiliar the rate.
            ' Example: a rate of 20 gives QtMensal 20 and the text "20 %".
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).qtIntegral = 100 ' Percentual
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).QtMensal = locInssEmpresa ' Percentual
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).vlComplemento.Value = locInssEmpresa & " %" ' Deve ser montado no GP115
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).vlAuxiliar = locInssEmpresa
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).tpHabilitacao.Value = "B"
            ' When cdCI is above 0, only 3286 is enabled; the SAT and agreement percentage entries
            ' are set only in the Else.
            If sncFuncionario("cdCI").Value > 0 Then ' Funcionario tem convenio
                '        ===============================================
                '           QUANDO TEM CONVENIO O INSS É COBRADO SOBRE
                '           VALOR LIQUIDO
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).tpHabilitacao.Value = "B"
            Else ' Funcionario não tem convenio
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).qtIntegral = 100 ' Percentual
                ' The SAT rate is the FPAS SAT rate plus the employee's pcSAT. For instance, 1 + 2
                ' gives QtMensal 3 and the text "3 %".
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).QtMensal = locInssEmpresaSat + sncFuncionario("pcSAT").Value ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).vlComplemento.Value = (locInssEmpresaSat + sncFuncionario("pcSAT").Value) & " %"
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).vlAuxiliar = locInssEmpresaSat + sncFuncionario("pcSAT").Value
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).tpHabilitacao.Value = "B"
                ' 1258 and 1259 are set only when their FPAS rate is above 0; a zero rate leaves
                ' those entries untouched.
                If locInssComConvenio > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).qtIntegral = 100 ' Percentual
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).QtMensal = locInssComConvenio ' Percentual
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1258).Apontador).tpHabilitacao.Value = "B"
                End If
                If locInssSemConvenio > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).qtIntegral = 100 ' Percentual
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).QtMensal = locInssSemConvenio ' Percentual
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1259).Apontador).tpHabilitacao.Value = "B"
                End If
            End If

            '    ==========================================================
            '       CALCULO INSS EMPRESA S/ O PERCENTUAL DIFERENCIADO
            '       ALIQUOTA 0,00% (GPS-INSS PATRONAL)
            '    ==========================================================
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).qtIntegral = 0  ' Percentual
            ' 1379 gets zero quantities and values but is still enabled.
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).QtMensal = 0  ' Percentual
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1379).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).qtIntegral = 100
            ' The total rate adds all five rates, including both agreement rates whether or not
            ' the employee has a cdCI. Example: 20 + 1 + 2 + 0 + 5 gives 28 and the text "28 %".
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).QtMensal = locInssEmpresa + locInssEmpresaSat + sncFuncionario("pcSAT").Value + locInssComConvenio + locInssSemConvenio
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).vlIntegral = 0  ' Percentual
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).vlMensal = 0  ' Percentual
            ' The text is built from the QtMensal just assigned, so it always matches the sum.
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).QtMensal & " %"
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1380).Apontador).tpHabilitacao.Value = "B"

            '    ==========================================================
            '       CALCULO INSS-PREV 13:SALARIO FOLHA DE PAGAMENTO
            '       ALIQUOTA 20,00%
            '    ==========================================================
            If Not GlfinRecolheuINSSEmpresa13 Then
                ' 1354 repeats the rate entry of 1075, but only while GlfinRecolheuINSSEmpresa13
                ' is not set.
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).qtIntegral = 100 ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).QtMensal = locInssEmpresa ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlComplemento.Value = locInssEmpresa & " %" ' Deve ser montado no GP115
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlAuxiliar = locInssEmpresa
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).tpHabilitacao.Value = "B"
            End If

            ' The cdCI test is repeated here; when an agreement exists, 3286 gets the same flags
            ' as before.
            If sncFuncionario("cdCI").Value > 0 Then ' Funcionario tem convenio
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).tpHabilitacao.Value = "B"
            Else ' Funcionario não tem convenio
                '        ===============================================
                '           CALCULO BASE DE CALCULO REDUZIDO INSS Sat +9.00%
                '        ===============================================
                If Not GlfinRecolheuINSSEmpresa13 Then
                    ' 1355 is gated on GlfinRecolheuINSSEmpresa13 like 1354 and carries the SAT
                    ' sum.
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).qtIntegral = 100 ' Percentual
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).QtMensal = locInssEmpresaSat + sncFuncionario("pcSAT").Value
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlComplemento.Value = (locInssEmpresaSat + sncFuncionario("pcSAT").Value) & " %"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlAuxiliar = locInssEmpresaSat + sncFuncionario("pcSAT").Value
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).tpHabilitacao.Value = "B"
                End If
                '        ===============================================
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).qtIntegral = 100 ' Percentual
                ' Unlike 1258 and 1259, 1356 and 1357 are written even when their rate is 0.
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).QtMensal = locInssComConvenio ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).tpHabilitacao.Value = "B"
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).qtIntegral = 100 ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).QtMensal = locInssSemConvenio ' Percentual
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).tpHabilitacao.Value = "B"

                ' Third-party contributions come as one verba per row of sncContribuicaoTerceiro;
                ' with no rows, nothing happens here.
                If sncContribuicaoTerceiro.RecordCount > 0 Then
                    sncContribuicaoTerceiro.MoveLast()
                    ' MoveFirst rewinds the shared recordset, so the loop starts at the first row
                    ' whatever position MoveLast or earlier code left it in.
                    sncContribuicaoTerceiro.MoveFirst()
                    While (Not sncContribuicaoTerceiro.EOF)
                        If GlcTipoCalculo = 10 Then
                            ' In a type-10 calculation each listed verba is disabled instead of
                            ' being given a rate.
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N"
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).qtIntegral = 100 ' Percentual
                            ' Otherwise, the row's PcContribuinte becomes the percentage of the
                            ' verba found through arrayVerbaApontador by the row's cdVerba.
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).QtMensal = sncContribuicaoTerceiro("PcContribuinte").Value ' Percentual
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).tpHabilitacao.Value = "B"
                        End If
                        ' This advance is what lets the loop reach EOF; without it the While would
                        ' never end.
                        sncContribuicaoTerceiro.MoveNext()
                    End While
                End If
            End If
        End If
        '    ===========================================
        '       CALCULO INSS E VENCIMENTOS SOBRE O 13 SALARIO
        '       COM A ALIQUOTA DE 20%
        '    ===========================================
        EncargosINSS13sConselheiroTutelar()
        '    ==========================================================
        '      CALCULO DE INSS EMPREGADO SOBRE 1/3
        '    ==========================================================
        If sncFuncionario("inTemFerias1TercoMPV827Outras").Value <> 0 Then
            ' Runs after EncargosINSS13sConselheiroTutelar. When inTemFerias1TercoMPV827Outras is
            ' non-zero, the 1484 lookup is added onto the existing value of 1200 instead of
            ' replacing it. EncargosINSSFeriascomVencimentos then runs in every case that reaches
            ' this point.
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).vlIntegral _
                + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1484, -1, 1200)
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).inGravaFicha.Value = "S"
            ' Marked "I", like 1127 and 1302 above.
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).InHabilitadoMovto.Value = "I"
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1200).Apontador).tpHabilitacao.Value = "B"
        End If

        '    ==========================================================
        '      CALCULO DE INSS-PREV SOBRE 1/3 OUTRAS FOLHAS/ "A PAGAR"
        '    ==========================================================

        EncargosINSSFeriascomVencimentos()

    End Sub

End Module
