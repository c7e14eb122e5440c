' Tracks hierarchical break levels while a grouped recordset is read for a GPS summary, and builds
' SQL text that replaces an employee's stored GPS and FGTS amounts for one calculation type and
' competence. The level routine moves an index through a shared GlbTotais array and leaves every
' reset and load to Inicializar_Array_De_Niveis_GPS. Each accumulator starts from the text
' returned by its matching Deleta routine and appends an INSERT only when the amounts call for
' one. The caller gets back a single batch and must run it in the order it was built.
Option Explicit On

Option Strict Off


Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio

Partial Public Module modGPGPS

    ''' <summary>
    ''' Compares the level just read with the level stored at the current index and picks one of
    ''' three paths: go one level deeper, reload the same level when cdLotacao changed, or climb
    ''' back up. PLocIndNivel and PlocTabNiveis are ByRef, so the caller's index and totals change
    ''' in place across successive records.
    ''' </summary>
    Public Sub Analisar_Quebra_De_Nivel_GPS(ByVal PNivelLido As Short, ByVal PsnpContrleQuebra As DAORecordset, ByRef PLocIndNivel As Short, ByRef PlocTabNiveis() As GlbTotais, ByVal PMascara As String)
        ' Declared outside the loop because its value after the For loop ends sets the new index.
        Dim ilocal As Short

        'QUEBRA DE NÍVEL
        'Caso o nível lido seja maior que o Nível corrente, deve;
        If PlocTabNiveis(PLocIndNivel).Nivel < PNivelLido Then
            'incrementar o indece
            PLocIndNivel = PLocIndNivel + 1
            'fazer a carga dos dados no material do nivel atual e inicializar os totalizadores
            Inicializar_Array_De_Niveis_GPS(PLocIndNivel, 0, PlocTabNiveis, PsnpContrleQuebra, PMascara)
        ElseIf PlocTabNiveis(PLocIndNivel).Nivel = PNivelLido Then
            'caso os niveis sejam = deve verificar se o controle de quebra ja se alterou
            If PlocTabNiveis(PLocIndNivel).cdLotacao <> PsnpContrleQuebra("cdLotacao").Value Then
                'caso tenha mudado o controle deve, fazer a carga dos dados no material e inicializar totalizadores
                Inicializar_Array_De_Niveis_GPS(PLocIndNivel, 0, PlocTabNiveis, PsnpContrleQuebra, PMascara)
            End If
            'caso contrario nao faz nada.
        Else
            'na hipotese do nivel ser menor, significa que ja mudou de parte do controle de quebra
            'logo não deve ser carregado materiais onde o controle de quebra saiu
            'ficando apenas a inicialização dos totais de niveis e a atribuicao do material para o proximo nível
            For ilocal = PLocIndNivel To PNivelLido Step -1
                ' The loop uses the level number itself as an array index. Example: index 3, level
                ' read 1 gives ilocal 3 and 2 with -1 and ilocal 1 with 0. The loop then leaves
                ' ilocal at 0, so the index becomes 1. For a level read of 0, ilocal ends at -1
                ' and the index becomes 0.
                If ilocal > PNivelLido Then
                    Inicializar_Array_De_Niveis_GPS(ilocal, -1, PlocTabNiveis, PsnpContrleQuebra, PMascara)
                Else
                    Inicializar_Array_De_Niveis_GPS(ilocal, 0, PlocTabNiveis, PsnpContrleQuebra, PMascara)
                End If
            Next
            'finalmente, o indice de nivel recebe para que o proximo cadastro inicie da posição correta
            PLocIndNivel = IIf(ilocal >= 0, ilocal + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns the delete text for this matricula, contract, calculation type and competence flag,
    ''' followed by an INSERT into GPSFuncionarios when the contributions are worth storing.
    ''' </summary>
    Public Function GPSAcumulaValoresFolha(ByVal snpParametro As VBLibrary.DAORecordset, _
                                           ByVal PtpCalculo As Short, _
                                           ByVal PCompetencia13 As Short, _
                                           ByVal PvlBase As Decimal, _
                                           ByVal PvlEmpresa As Decimal, _
                                           ByVal PvlRAT As Decimal, _
                                           ByVal PvlOutrasEntidades As Decimal, _
                                           ByVal PvlSegurado As Decimal) As String

        Dim sSQL As String

        sSQL = GPSDeletaRateio(snpParametro("cdMatricula").Value, snpParametro("Sqcontrato").Value, PtpCalculo, PCompetencia13)

        ' Only the delete is returned when the four amounts sum to zero or less, or when there is
        ' a base but no employer, RAT or third-party amount. Example: base 1500, employer 0, RAT
        ' 0, others 0 stores nothing. The test runs before truncation and ignores PvlSegurado, so
        ' a segurado-only amount is never inserted.
        If (PvlBase + PvlEmpresa + PvlRAT + PvlOutrasEntidades) <= 0 Or (PvlBase > 0 And (PvlEmpresa + PvlRAT + PvlOutrasEntidades) = 0) Then
            Return sSQL
        End If

        'Alterado para trucar o valor para 2 casa decimais
        'no erro de divergência de 0,01 entre o calculo e o resumo.
        PvlBase = TruncaDecimal(PvlBase, 2)
        PvlEmpresa = TruncaDecimal(PvlEmpresa, 2)
        PvlRAT = TruncaDecimal(PvlRAT, 2)
        PvlOutrasEntidades = TruncaDecimal(PvlOutrasEntidades, 2)
        PvlSegurado = TruncaDecimal(PvlSegurado, 2)

        ' Column order must match the value order below. The value taken from cdInstalacaoFPAS
        ' fills the cdTomador column.
        sSQL = sSQL & " INSERT INTO GPSFuncionarios ("
        sSQL = sSQL & " cdFilial,"
        sSQL = sSQL & " inAutonomo,"
        sSQL = sSQL & " pcSAT,"
        sSQL = sSQL & " cdTomador,"
        sSQL = sSQL & " cdMatricula,"
        sSQL = sSQL & " sqContrato,"
        sSQL = sSQL & " tpCalculo,"
        sSQL = sSQL & " inCompetencia13,"
        sSQL = sSQL & " vlBase,"
        sSQL = sSQL & " vlEmpresa,"
        sSQL = sSQL & " vlRAT,"
        sSQL = sSQL & " vlOutrasEntidades,"
        sSQL = sSQL & " vlSegurado"
        sSQL = sSQL & " ) VALUES ( "
        sSQL = sSQL & snpParametro("cdFilial").Value
        sSQL = sSQL & "," & IIf(snpParametro("cdCI").Value > 0, -1, 0) ' Indicação de Autônomo -1 - Sim Autônomo | 0 - Não Autônmo, que equivale ao cdCI
        ' Reads the truncated RAT, so a RAT below one cent writes 0 for pcSAT.
        If PvlRAT <> 0 Then
            sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(snpParametro("pcSAT").Value)
        Else
            sSQL = sSQL & ",0"
        End If
        sSQL = sSQL & "," & snpParametro("cdInstalacaoFPAS").Value
        sSQL = sSQL & "," & snpParametro("cdMatricula").Value
        sSQL = sSQL & "," & snpParametro("Sqcontrato").Value
        sSQL = sSQL & "," & PtpCalculo
        sSQL = sSQL & "," & PCompetencia13
        ' Money and rate values pass through supConverteNumeroFormatoAmericano before
        ' concatenation. Integer codes are appended as they are.
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(PvlBase)
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(PvlEmpresa)

        ' Whenever cdCI is above zero, vlRAT is stored as 0. pcSAT is still filled when PvlRAT is
        ' nonzero.
        If snpParametro("cdCI").Value > 0 Then
            sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(0)
        Else
            sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(PvlRAT)
        End If

        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(PvlOutrasEntidades)
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(PvlSegurado)
        sSQL = sSQL & ")"

        Return sSQL
    End Function

    ''' <summary>
    ''' Works like the GPS version for FGTSFuncionarios. The delete always comes first, and the
    ''' INSERT is appended only when at least one checked FGTS field is nonzero. PFGTS is only read
    ''' here, even though it is passed ByRef.
    ''' </summary>
    Public Function FGTSAcumulaValoresFolha(ByVal snpParametro As VBLibrary.DAORecordset, _
                                            ByVal PtpCalculo As Short, _
                                            ByVal PCompetencia13 As Short, _
                                            ByRef PFGTS As guiaFGTS) As String

        Dim sSQL As String

        sSQL = FGTSDeletaRateio(snpParametro("cdMatricula").Value, snpParametro("Sqcontrato").Value, PtpCalculo, PCompetencia13)

        ' Any single nonzero field is enough to insert, including a rate with every amount at
        ' zero. The test uses the untruncated values, so an amount of 0.004 passes and is then
        ' stored as 0.00. vlFGTS13SlrIndeniz is not part of this test.
        If PFGTS.vlFGTSFolha = 0 And PFGTS.vlFGTSFolha8 = 0 And
           PFGTS.vlFGTS13Slr = 0 And PFGTS.vlFGTS13Slr8 = 0 And
           PFGTS.vlFGTSFolhaIndeniz = 0 And PFGTS.vlFGTSFolha8Indeniz = 0 And PFGTS.vlFGTS13Slr8Indeniz = 0 And
           PFGTS.pcFGTS = 0 And PFGTS.pcFGTS8 = 0 And
           PFGTS.vlBaseFGTSFolha = 0 And PFGTS.vlBaseFGTS13Slr = 0 And PFGTS.vlBaseFGTS13SlrIndeniz = 0 And PFGTS.vlBaseFGTSFolhaIndeniz = 0 Then

            Return sSQL
        End If

        sSQL = sSQL & "INSERT INTO FGTSFuncionarios ("
        sSQL = sSQL & " cdFilial,"
        sSQL = sSQL & " cdMatricula,"
        sSQL = sSQL & " sqContrato,"
        sSQL = sSQL & " tpCalculo,"
        sSQL = sSQL & " inCompetencia13,"
        sSQL = sSQL & " tpFGTS,"
        sSQL = sSQL & " nrPis,"
        sSQL = sSQL & " vlFGTSFolha,"
        sSQL = sSQL & " vlFGTSFolha8,"
        sSQL = sSQL & " vlFGTS13Slr,"
        sSQL = sSQL & " vlFGTS13Slr8,"
        sSQL = sSQL & " vlFGTSFolhaIndeniz,"
        sSQL = sSQL & " vlFGTSFolha8Indeniz ,"
        sSQL = sSQL & " vlFGTS13SlrIndeniz,"
        sSQL = sSQL & " vlFGTS13Slr8Indeniz,"
        sSQL = sSQL & " pcFGTS,"
        sSQL = sSQL & " pcFGTS8,"
        sSQL = sSQL & " vlBaseFGTSFolha,"
        sSQL = sSQL & " vlBaseFGTS13Slr,"
        sSQL = sSQL & " vlBaseFGTS13SlrIndeniz,"
        sSQL = sSQL & " vlBaseFGTSFolhaIndeniz"
        sSQL = sSQL & " ) VALUES ( "
        sSQL = sSQL & snpParametro("cdFilial").Value
        sSQL = sSQL & "," & snpParametro("cdMatricula").Value
        sSQL = sSQL & "," & snpParametro("Sqcontrato").Value
        sSQL = sSQL & "," & PtpCalculo
        sSQL = sSQL & "," & PCompetencia13
        ' tpFGTS is the only quoted value. Appending an empty string turns a null into an empty
        ' literal, and apostrophes are doubled so the text stays one SQL string.
        sSQL = sSQL & ",'" & Replace(snpParametro("tpFGTS").Value & "", "'", "''") & "'"
        ' nrPis is written as an unquoted number through the same converter as the amounts.
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(snpParametro("nrPis").Value)
        ' Each amount and rate is truncated to two places here, at insertion time, and not before
        ' the zero test above.
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTSFolha, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTSFolha8, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTS13Slr, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTS13Slr8, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTSFolhaIndeniz, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTSFolha8Indeniz, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTS13SlrIndeniz, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlFGTS13Slr8Indeniz, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.pcFGTS, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.pcFGTS8, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlBaseFGTSFolha, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlBaseFGTS13Slr, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlBaseFGTS13SlrIndeniz, 2))
        sSQL = sSQL & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PFGTS.vlBaseFGTSFolhaIndeniz, 2))
        sSQL = sSQL & ")"

        Return sSQL
    End Function


End Module
