' Helpers for the payroll calculation that deal with double vacation pay, the 13th-salary advance,
' logging calculation inconsistencies and vacation tax and fund charges in a complementary run.
' Every routine works on shared state rather than parameters or return values. Entries in
' arrayVerbaFicha are reached through arrayVerbaApontador, indexed by verba code, and the current
' employee (sncFuncionario), vacation record (snpWorkFerias) and globals such as glcDataCalculo
' and GlcTipoCalculo are read. subCarregaVinculoEmpregaticioVerbaFeriasDobro links source verbas
' 1431–1434 to employment-bond-specific destination verbas. subFeriasDobro zeroes and flags those
' same source verbas, plus several related ones, and writes the day count into their complement
' text.
Imports System.Math
Imports System.Reflection.Assembly
Imports System
Imports Microsoft.Win32
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMSG
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports GP
Imports GP.modCALCULO
Imports GP.modMENSAGEM
Imports GP.modComum
Imports GP.modDECLARACAO
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports GARMETIX.GP.AcessoDados
Partial Public Module modCALCULO

    ''' <summary>
    ''' Links each of the four double-vacation source verbas (1431 to 1434) to a destination verba
    ''' read from the configuration table for the employee's employment bond. The destination is
    ''' switched off for processing but enabled for movement and ficha writing, and it records its
    ''' origin code.
    ''' </summary>
    Sub subCarregaVinculoEmpregaticioVerbaFeriasDobro()

        'Carrega verba dobro de ferias e os encargos caso haja tabela especifica para o vinculo empregaticio
        '19/08/2010

        If locUtilizaTabelasRetroativas = True Then
            'Projeto 14011
            glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_Historico "
            ' Historical table, restricted to the current calendar id, used when retroactive
            ' tables are active.
            glbSQL = glbSQL & " WHERE FK_CALENDARIO = " & GlfID_DIAMESANO
            glbSQL = glbSQL & "   and ((CD_VINCULO_EMPREGATICIO = " & sncFuncionario("cdVinculoEmpresa").Value
            glbSQL = glbSQL & "   )"
            ' AND binds tighter than OR, so this reads as "own bond, or bond 0 only when the own
            ' bond has no row": bond 0 acts as a default configuration.
            glbSQL = glbSQL & "    or (CD_VINCULO_EMPREGATICIO= 0 )"
            glbSQL = glbSQL & " and not exists "
            glbSQL = glbSQL & "       (SELECT CD_VERBA_FERIAS_DOBRO FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_Historico"
            glbSQL = glbSQL & "         WHERE FK_CALENDARIO = " & GlfID_DIAMESANO
            glbSQL = glbSQL & "           and CD_VINCULO_EMPREGATICIO= " & sncFuncionario("cdVinculoEmpresa").Value
            glbSQL = glbSQL & "           ))"
        Else
            ' Current table, with no calendar filter; it uses the same own-bond-or-default-0 rule
            ' as the historical branch.
            glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas "
            glbSQL = glbSQL & " WHERE (CD_VINCULO_EMPREGATICIO=" & sncFuncionario("cdVinculoEmpresa").Value
            glbSQL = glbSQL & "   )"
            glbSQL = glbSQL & "    or (CD_VINCULO_EMPREGATICIO= 0 "
            glbSQL = glbSQL & " and not exists "
            glbSQL = glbSQL & "       (SELECT CD_VERBA_FERIAS_DOBRO FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas"
            glbSQL = glbSQL & "         Where CD_VINCULO_EMPREGATICIO= " & sncFuncionario("cdVinculoEmpresa").Value
            glbSQL = glbSQL & "           ))"
        End If

        ' Rows are applied only when supCreateRecordset returns 0; otherwise nothing is linked and
        ' LocNaoCalcula keeps its value.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) = 0 Then
            LocNaoCalcula = 0
            ' Each row repeats the same assignments, so if several rows come back the last one
            ' decides the destination codes of 1431 to 1434.
            Do Until snpWork.EOF
                'carrega verba 1431 - ferias vencidas com na ficha financeira
                arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).cdverbaDestino = CShort(snpWork("cd_verba_Ferias_Dobro").Value)
                ' The destination code read from the row is used again as an index into
                ' arrayVerbaApontador, so it must be a verba known to that table.
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias_Dobro").Value).Apontador).cdverbaOrigem = 1431

                ' carrega verba 1432 - ferias 1/3 vencidas com na ficha financeira
                arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).cdverbaDestino = CShort(snpWork("cd_verba_Ferias1Terco_Dobro").Value)
                ' Same linking as above for the one-third vacation verba 1432.
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Ferias1Terco_Dobro").Value).Apontador).cdverbaOrigem = 1432

                'carrega verba 1433 - media de ferias nos ultimos 12 meses com na ficha financeira
                arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).cdverbaDestino = CShort(snpWork("cd_verba_Media_Dobro").Value)
                ' Same linking for the vacation average verba 1433.
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media_Dobro").Value).Apontador).cdverbaOrigem = 1433

                'carrega verba 1434 - media 1/3 de ferias nos ultimos 12 meses com na ficha financeira
                arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).cdverbaDestino = CShort(snpWork("cd_verba_Media1Terco_Dobro").Value)
                ' Same linking for the one-third average verba 1434.
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cd_verba_Media1Terco_Dobro").Value).Apontador).cdverbaOrigem = 1434

                snpWork.MoveNext()
            Loop
            snpWork.Close()
        End If

    End Sub
    ''' <summary>
    ''' Stores, for the given average type, the vacation payment date that the retroactive 13th and
    ''' vacation maximum uses.
    ''' </summary>
    Sub subDataPagamentoFeriasnaMedia(ByVal PTipoMedia As Short, ByVal PDataPagtoFolha As Object, ByVal PDataPgtoFerias As Object)

        '------------------------------------------------------------------------------
        'OBJETIVO: 
        'ANALIZAR A DATA DE PAGAMENTO NA MÉDIA APURADA NOS CASOS DE RETROATIVO 
        ' E PREENCHER ESTA DATA COM BASE NO CALENDÁRIO. 
        ' RETORNAR ESTE DADO PARA A FUNÇÃO DE APURAR O MAXIMO RETROATIVO DE DÉCIMO TERCEIRO E FÉRIAS COM BASE NA ÚLTIMA 
        ' MEDIA PAGA   

        'Parâmetros:
        'Ptipomedia- Tipo da média que está sendo apurada


        'Data de Pagamento de Férias
        If IsDate6(PDataPagtoFolha) = True Then
            ' A valid payroll payment date is used as it stands.
            arrayDataTipoMedia(PTipoMedia).dtPagamentoFerias = PDataPagtoFolha
        Else
            ' Otherwise it falls back to the first day of the vacation payment month. For example,
            ' a vacation date in March 2020 gives "01/03/2020".
            arrayDataTipoMedia(PTipoMedia).dtPagamentoFerias = "01/" & Format6(PDataPgtoFerias, "mm/yyyy", 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' In a type 1 calculation, when the 13th-salary advance verba is flagged "B" or "F" for
    ''' movement, this sets that verba's vlIntegral to the net months of the current 13th
    ''' acquisition period.
    ''' </summary>
    Sub subDecimoTerceiroVerbaAdiantamentonaFolha()

        'Verifica se existe adiantamento da 13 em folha normal que seja desconsiderado em funcão de possuir valor integral  
        'Data.......: 05/05/2021
        'Chamado....: 29209

        Dim wDtAuxiliar13, wdtSaldoAuxiliar As String
        Dim snp13Auxiliar As New clsContainer
        Dim wSql As String = ""

        '******* Verba de Adiantamento de 13 Salario;
        If (arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoProvento").Value).Apontador).InHabilitadoMovto.Value = "B" Or _
            arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoProvento").Value).Apontador).InHabilitadoMovto.Value = "F") _
            And GlcTipoCalculo = 1 Then

            ' The calculation and balance dates are saved so they can be put back after the
            ' December-forced period update below.
            wDtAuxiliar13 = glcDataCalculo
            wdtSaldoAuxiliar = glcDtSaldoSalario

            'Força a data de calculo para dezembro;
            glcDataCalculo = "01/12/" & Year(glcDataCalculo)

            'Recuperando configurações do ano base da empresa mais recente;
            AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, CShort(sncFuncionario("Sqcontrato").Value))

            ' Restoring both globals keeps the forced December date from reaching the rest of the
            ' calculation. The year is unchanged, so the query below still targets the same period
            ' year.
            glcDataCalculo = wDtAuxiliar13
            glcDtSaldoSalario = wdtSaldoAuxiliar


            ' One acquisition-period row per registration, contract and year of the calculation
            ' date.
            wSql = "Select nrAvosTrabalhados,NrAvosComplemento,NrAvosAbonados,NrAvosPerdidos from Periodo13sAquisicao " & _
                   " Where cdMatricula = " & sncFuncionario("cdMatricula").Value & _
                   "   and sqContrato = " & sncFuncionario("Sqcontrato").Value & _
                   "   and nrAnoPeriodo = " & Year(glcDataCalculo)

            snp13Auxiliar.LoadFromSQL(wSql, glbDatabaseEmpresaODBC, 0, False)
            snp13Auxiliar.MoveFirst()
            ' With no row for that year, vlIntegral keeps whatever value it already had.
            If Not snp13Auxiliar.EOF Then
                ' Net months equal worked plus paid-leave plus complement minus lost. For example,
                ' 8 + 1 + 0 − 2 gives 7.
                arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoProvento").Value).Apontador).vlIntegral = snp13Auxiliar.Fields("nrAvosTrabalhados").AsInteger +
                                                                                                                        snp13Auxiliar.Fields("NrAvosAbonados").AsInteger +
                                                                                                                        snp13Auxiliar.Fields("NrAvosComplemento").AsInteger -
                                                                                                                        snp13Auxiliar.Fields("NrAvosPerdidos").AsInteger
            End If

            snp13Auxiliar = Nothing

        End If

    End Sub

    ''' <summary>
    ''' When the vacation record asks for double pay, this sizes the double-pay day count, resets
    ''' and flags the double-pay verbas and writes the day count as text into their complement
    ''' field.
    ''' </summary>
    Sub subFeriasDobro()

        'Verifica se calcula férias dobro
        '19/08/2010

        Dim WQtFerias, contador, wQtComplemento As Short


        ' This runs for calculation types 1 to 3, or for any type other than 3 when the vacation
        ' crossing month equals the calculation month.
        If snpWorkFerias("inPagtoFeriasDobro").Value And
            (GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or (GlcTipoCalculo <> 3 And locMesTransitaFeriasFolha = Month(glcDataCalculo))) Then

            ' Starting days: the integral quantity of 1101 when positive, otherwise the monthly
            ' days of 1060 plus those of 1062.
            If arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).qtIntegral > 0 Then
                WQtFerias = arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).qtIntegral
            Else
                WQtFerias = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
            End If
            'PROJETO 19232 - Nova rubrica dobro ferias
            If IsDate6(GlfDataVencimentoFeriasDobro) Then
                ' When the double-pay due date falls inside the concession window (bounds
                ' included), and the period type is "F", only the days from the due date to the
                ' window end count.
                If (CDate6(GlfDataVencimentoFeriasDobro) >= CDate6(snpWorkFerias("dtInicioConcessao").Value) And CDate6(GlfDataVencimentoFeriasDobro) <= CDate6(snpWorkFerias("dtFimConcessao").Value)) Then
                    If LocTipoPeriodo.Value = "F" Then
                        ' Inclusive day count. For example, a due date of 10/05 and a window end
                        ' of 19/05 give 9 + 1 = 10 days, capped next by the integral days of 1060.
                        WQtFerias = DateDiff6("d", GlfDataVencimentoFeriasDobro, snpWorkFerias("dtFimConcessao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        If WQtFerias > arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral Then
                            WQtFerias = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral
                        End If
                        wQtComplemento = -1
                    End If
                ElseIf (CDate6(GlfDataVencimentoFeriasDobro) <= CDate6(snpWorkFerias("dtInicioConcessao").Value)) Then
                    ' A due date on or before the concession start also marks the complement. A
                    ' date equal to the start is already taken by the first branch.
                    wQtComplemento = -1
                End If
            End If

            ' The day count never exceeds the monthly days of 1060.
            If (arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal < WQtFerias) Then
                WQtFerias = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
            End If

            ' Values of 1431 to 1434 are cleared and both flags set to "S" on every pass, whatever
            ' the dates.
            arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).InHabilitadoMovto.Value = "S"
            ' Only when a complement was marked do 1442 to 1445 get the full 1060 days as integral
            ' quantity and the computed days as monthly quantity, with their values cleared.
            If wQtComplemento <> 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).QtMensal = WQtFerias
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1442).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).QtMensal = WQtFerias
                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1443).Apontador).InHabilitadoMovto.Value = "S"


                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).QtMensal = WQtFerias
                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1444).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).QtMensal = WQtFerias
                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1445).Apontador).InHabilitadoMovto.Value = "S"

            End If

            'Verifica se existem ferias vencidas dobro em aberto
            If IsDate6(snpWorkFerias("DtPagamento").Value) Then
                ' With a real payment date, outstanding double vacation is assumed when that date
                ' is on or after the due date.
                If CDate6(snpWorkFerias("DtPagamento").Value) >= CDate6(GlfDataVencimentoFeriasDobro) Then
                    contador = -1
                End If

            ElseIf CDate6(DateAdd6("d", -1, DateAdd6("m", 1, snpWorkFerias("DtPgtoFolha").Value))) >= CDate6(GlfDataVencimentoFeriasDobro) Then
                ' Without a payment date, the payroll payment date plus one month minus one day is
                ' compared instead. For example, 01/03 becomes 01/04 and then 31/03, which is then
                ' tested against the due date.
                contador = -1
            End If

            ' Verbas 1438 to 1441 are cleared and flagged only when one of the date tests above
            ' passed.
            If contador <> 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1438).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1438).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1438).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1438).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1439).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1439).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1439).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1439).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1440).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1440).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1440).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1440).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(1441).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1441).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1441).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1441).Apontador).InHabilitadoMovto.Value = "S"
            End If

            'Verifica se calcula retroativo do dobro de férias
            If Not wQtComplemento And arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal > 0 Then
                ' Not on the Short flag yields -1 for 0 and 0 for -1, so this replacement with the
                ' 1062 days happens only when no complement was marked and 1062 has days.
                WQtFerias = arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
            End If

            ' With a positive count, the complement text of 1431 becomes that count, capped at the
            ' monthly days of 1060. With zero or less, its previous content stays.
            If WQtFerias > 0 Then

                If WQtFerias > arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal Then
                    arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value = WQtFerias
                End If
            End If

            ' The count gets a " d." suffix (for example "10 d.") and is copied to 1432 to 1434,
            ' so all four show the same day text.
            arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value = Trim(arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value) & " d."
            arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).vlComplemento.Value
        End If
    End Sub

    ''' <summary>
    ''' Writes the text as one line to file number 1, so that file has to be open before this is
    ''' called.
    ''' </summary>
    Sub subGeraInconsistenciaCalculo(ByVal parTexto As String)

        '19/08/2011 - Registra informações incorretas para o processo de calculo

        FilePrintLine6(1, parTexto)

    End Sub
    ''' <summary>
    ''' Runs the vacation IRRF charges and then the vacation fund charges for a complementary run.
    ''' </summary>
    Sub subHabilitaEncargosFeriasnaComplementar()

        'Habilita Encargos Ferias Fundo de Garantia e IRRF na Complementar -Apuração da Média de Férias na Mensalidade anterior
        ' Chamado 7899 
        'Data: 22/10/2014

        EncargosIRRFFerias(False, -1)
        ' locDtPagtoFerias is set between the two calls, so the fund step sees the reference date
        ' while the IRRF step sees whatever value it held before.
        locDtPagtoFerias = glbDtRef
        EncargosFundoFerias(False)

    End Sub



End Module
