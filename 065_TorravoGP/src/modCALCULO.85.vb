' Rebuilds the working state of arrayVerbaFicha for a complementary or recalculation run from what
' FichaFinanceira already holds for the employee in sncFuncionario and the competence in
' glcDataCalculo; each verba's entry is found through arrayVerbaApontador by verba code. The work
' runs in this order: fixed resets of a few verbas by GlcTipoCalculo and GlcOpcaoCalculo, an
' optional indicator quote, an optional MovimentoVariavel scan for transposition, a retrying query
' that loads FichaFinanceira rows into snpWork, and a per-row loop that decides whether each verba
' is enabled and which stored values it carries. Follow-up passes then handle férias, 13º and
' rescission rows. All results are side effects on module-level state (arrayVerbaFicha,
' arrayDataTipoMedia and the glc/Glf/loc variables). snpWork and glbSnapShot are reused for one
' query after another. A failed query or an early exit skips every later step, including the final
' MovtoTemVariavel call.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

  ''' <summary>
  ''' Returns nothing; everything is written to shared state. The two optional flags matter only
  ''' inside the per-verba Select Case, where they decide whether the groups 1287/1288/1291/1292,
  ''' 1295/1296/1297/1017/1198 and 1276/1277/1281/1282 stay enabled. Expects arrayVerbaFicha,
  ''' arrayVerbaApontador, sncFuncionario and snpInstalacaoGeral to be loaded before the call.
  ''' </summary>
  Public Sub HabilitaCalculoComplementar(Optional ByVal ehCalculoRetroativo As Boolean = False, Optional ByVal usarFaixasSalariaisParametrizadas As Boolean = False)
    'Rotina que define se a verba vai ou não Habilitar na Folha Complementar
    'Em função do tipo de Opção do Cálculo
    Dim tem2100RetroativoAcumulado As Short
    ' Opened only when GlcOpcaoCalculo is 5. It is scanned and closed only under that same
    ' condition, so those three places must change together.
    Dim rsVerbaIncidencia As DAORecordset = Nothing
    ' Holds the tpCalculo of the first FichaFinanceira row that passes the main gate. Because rows
    ' come ordered by tpCalculo, a first value of 1 means rescission rows come first, and a later
    ' row with a higher tpCalculo ends the routine.
    Dim locCompetenciaNaFinalizacao As Short
    ' Per-row movement flag. The in-memory flag of the verba is used unless it is "N"; in that
    ' case the flag stored on the FichaFinanceira row is used instead.
    Dim locInHabilitadoMovto As String = ""
    ' Per-row class used when assigning values. 0 means no special handling. 1 keeps the
    ' quantities but zeroes the values. 2 copies every stored value and marks the verba "I".
    Dim j As Short
    Dim locHabilitaVerba As Boolean
    Dim wCdVerbaDestino As Short
    ' Comma-separated list of four-digit content codes, seeded with "0000", that later forces
    ' verbas to be enabled through an InStr match. It is rebuilt for each MovimentoVariavel row,
    ' so the list that survives comes from the last row read.
    Dim locVerbas2 As String = ""

    ' These globals are reset on each call. The INSS rate and ceiling flag are then set again only
    ' when verba 1110 carries a complement or when the INSS sum equals locVlLimite.
    locHabilitouFolhaMensal = True
    GlfAliquotaINSSTetoFolhaCompl = 0
    GlfINSSTetoFolhaMensal = 0

    'Se o tipo de folha for Folha Mensal
    If (GlcTipoCalculo = 10 Or (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0))) Then

      ' For opcao 5 the Else branch zeroes verbas 1005 and 1245 instead. Every other opcao of this
      ' folha type only touches 1245 and, under a setting, 1002.
      If GlcOpcaoCalculo <> 5 Then

        ' Zeroing quantities and values while setting inGravaFicha and InHabilitadoMovto to "S"
        ' makes the verba be recorded with zero, rather than carrying an earlier amount.
        If snpInstalacaoGeral("inPagaCompJuntoFolha").Value Or GlcOpcaoCalculo = 7 Then
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Repeats the 13º test that also appears elsewhere in this routine. The dates are compared
        ' as zero-padded "yyyy/mm/dd" strings, so string order follows date order.
        If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
          ' Under inPagaDifCompAcumulada, verba 1002 is recorded with zero values and a blank
          ' complement, and its inHabilitadoProcesso is set to "N".
          If snpInstalacaoGeral("inPagaDifCompAcumulada").Value Then
            'suprindo o 13o Salario com efeitos financeiros na folha mensal SD.13.1022.0002
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlBaseCalculo = 0
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlComplemento.Value = " "
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).inHabilitadoProcesso.Value = "N"
          End If
        End If

      Else

        'Não paga folha de salário e fgts na complementar
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).QtMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).InHabilitadoMovto.Value = "S"

        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"

      End If

      'Para o opcao INSS na complementar
    ElseIf GlcTipoCalculo = 2 Then
      If GlcOpcaoCalculo = 4 Then
        ' Unlike the settings read above, which are used directly as Boolean, this setting is
        ' compared with the text "S".
        If snpInstalacaoGeral("inPagtoJuntoFolha").Value = "S" Then
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
        End If
      End If
    End If

    'Inicializando a variável do indicador complementar
    locVlIndicadorCompl = 0

    'Se não for folha de 13o  com efeitos financeiros, já lê o valor do indicador complementar
    If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
      ' Only opcao 1 reads a quote. Tipo 10 uses the IndFolhaCompl indicator and any other tipo
      ' uses cdIndEconomico, dated on glcDataCalculo in the # literal form. With no quote row,
      ' locVlIndicadorCompl stays 0.
      If GlcOpcaoCalculo = 1 Then
        glbSQL = "SELECT vlCotacao From Cotacao"
        If GlcTipoCalculo = 10 Then
          glbSQL = glbSQL & " Where cdIndicador=" & snpInstalacaoGeral("IndFolhaCompl").Value
        Else
          glbSQL = glbSQL & " Where cdIndicador=" & snpInstalacaoGeral("cdIndEconomico").Value
        End If
        glbSQL = glbSQL & "   and dtCotacao=#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        ' A failed query leaves the routine here, after the resets above have already been applied
        ' to arrayVerbaFicha.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
          locVlIndicadorCompl = glbSnapShot("VlCotacao").Value
        End If
        glbSnapShot.Close()
      End If
    End If

    'Iniciar variável de controle por padrão com o tipo 9 (normal)
    locTpCalculoComplementar = 9

    ' Switches to control type 1 only when dtRescisao is a valid date in the same year and month
    ' as glcDataCalculo, compared as "yyyy/mm" strings. Otherwise type 9 stays.
    If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) Then
      If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
        'Se houve Rescisão no mês
        locTpCalculoComplementar = 1
      End If
    End If

    'Se for Folha Mensal com opção de Transposição
    If (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3) Then
      ' The left join keeps every movement verba. Coalesce turns a missing FaixaTempo match into
      ' an empty string, so inRetorno is either "D" or "".
      glbSQL = "Select MovimentoVariavel.cdVerba, coalesce(FaixaTempo.inRetorno,'') as inRetorno From MovimentoVariavel left Join FaixaTempo on"
      glbSQL = glbSQL & " FaixaTempo.cdVerbaFaixa = MovimentoVariavel.cdVerba and inRetorno = 'D'"
      glbSQL = glbSQL & " Where CdMatricula = " & sncFuncionario("cdMatricula").Value
      glbSQL = glbSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").Value
      glbSQL = glbSQL & " AND tpCalculo = 10 "
      glbSQL = glbSQL & " AND sqHabilitacao =  " & glcSqHabilitacao
      glbSQL = glbSQL & " AND dtCompetencia = #" & locDtCompetFichaDe & "#"
      glbSQL = glbSQL & " ORDER BY CdVerba, sqMovimento, inRetificacao"
      'Criando snapShot
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

      'Lendo MovimentoVariavel
      While Not snpWork.EOF
        'Lendo as verbas de contadores da fórmula da verba
        glbSQL = "Select * from Verba,BaseFormula"
        ' For each movement verba, lists the contents of its formula whose launch type is VI, VM,
        ' QI or QM. These contents feed both the 2100/2200 detection and the transposition list.
        glbSQL = glbSQL & " where Verba.cdVerba =" & snpWork("cdVerba").Value
        glbSQL = glbSQL & "   and BaseFormula.cdFormula = Verba.cdFormula"
        glbSQL = glbSQL & "   and tpLancamento in('VI','VM','QI','QM')"
        ' Jumping to the end label here leaves snpWork as it is and skips every remaining step.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then GoTo ErrHandler
        locVerbas2 = "0000"
        While Not glbSnapShot.EOF
          locVerbas2 = locVerbas2 & ","
          'Verifica se há verbas de contadores
          If glbSnapShot("CdConteudo").Value = 2100 Or glbSnapShot("CdConteudo").Value = 2200 Then
            tem2100RetroativoAcumulado = True
          End If
          ' Only verbas whose movement joined to a FaixaTempo row with return type "D" add their
          ' content codes. Example: contents 1017 and 2200 yield "0000,1017,2200".
          If snpWork("inRetorno").Value = "D" Then
            locVerbas2 = locVerbas2 & VB6Methods.Format6(glbSnapShot("CdConteudo").Value, "0000", 0, 0)
          End If
          glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
        ' Raises glfTemVerbaDestino2200_MovtoFixo when a movement exists for the destination verba
        ' configured on 2200.
        If snpWork("cdVerba").Value = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino Then
          glfTemVerbaDestino2200_MovtoFixo = True
        End If
        snpWork.MoveNext()
      End While

      snpWork.Close()
    End If

    ' In opcao 5 a row is enabled with j = 2 when its verba belongs to one of these three
    ' incidences. The recordset stays open for the whole main loop.
    If GlcOpcaoCalculo = 5 Then
      glbSQL = "Select * from VerbaIncidencia "  'RecordSet que será utilizado para verba de desconto da folha mensal
      glbSQL = glbSQL & " where cdIncidencia in(3149,3150,3154)"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, rsVerbaIncidencia) Then GoTo ErrHandler
    End If

    ' Retry loop. If the query returns rows, it exits with snpWork open on the first row. If it
    ' returns none and this is not a rescission month, the routine ends. In a rescission month it
    ' retries once with type 9. Example: type 1 with no rows becomes 9; if still empty, the second
    ' pass ends the routine because the type is now 9.
    While True
      'Criando recordset para leitura de FichaFinanceira
      glbSQL = String.Format("
Select 
    dtCompetencia, 
    tpCalculo, 
    sqHabilitacao, 
    FichaFinanceira.cdVerba, 
    inRetificacao, 
    dtPagamento, 
    vlComplemento,
    vlBaseCalculo, 
    vlIntegral, 
    vlMensal,
    qtIntegral, 
    qtMensal, 
    vlAuxiliar, 
    qtHorasIntegral, 
    qtHorasMensal,
    InHabilitadoMovto, 
    Coalesce((Select top 1 cdVerbaOrigem 
              from VinculoEmpregaticioVerba
              where cdverbaDestino = FichaFinanceira.cdVerba 
              order by cdVinculoEmpregaticio),0) as cdVerbaOrigem,
    Coalesce((Select top 1 cdVerbaDestino 
              from VinculoEmpregaticioVerba 
              where cdverbaDestino = FichaFinanceira.cdVerba
                and VinculoEmpregaticioVerba.cdvinculoempregaticio in (0, {0})
              order by cdVinculoEmpregaticio),0) as cdVerbaDestino,
    Coalesce(S.id,0) as cdVerbaSiope
From FichaFinanceira left join PERSONALIZACAOVERBA P on P.cdVerba = FichaFinanceira.cdVerba and tpPersonalizacao = 6 ", sncFuncionario("cdVinculoEmpresa").Value)
      'Verifica se tem que utilizar as tabelas retroativas
      If locUtilizaTabelasRetroativas Then
        ' The select above adds cdVerbaOrigem, cdVerbaDestino and cdVerbaSiope. cdVerbaDestino is
        ' limited to vínculo 0 or the employee's vínculo. cdVerbaSiope is nonzero only when the
        ' verba category is "F" and the verba appears in SIOPE_VERBA_GP. Coalesce makes each of
        ' these 0 when nothing matches. With retroactive tables, verba data comes from
        ' Verba_historico for the month and year of glcDataCalculo.
        glbSQL = glbSQL & " inner join Verba_historico V On V.cdVerba = FichaFinanceira.cdVerba "
        glbSQL = glbSQL & "                              And nrMes =" & Month(glcDataCalculo)
        glbSQL = glbSQL & "                              And nrAno =" & Year(glcDataCalculo)
        glbSQL = glbSQL & " left join SIOPE_VERBA_GP S on S.ID = FichaFinanceira.cdVerba "
        glbSQL = glbSQL & "                            and V.tpCategoria = 'F'"
      Else
        glbSQL = glbSQL & " inner join Verba V on V.cdVerba = FichaFinanceira.cdVerba "
        glbSQL = glbSQL & " left join SIOPE_VERBA_GP S on S.ID = FichaFinanceira.cdVerba "
        glbSQL = glbSQL & "                            and V.tpCategoria = 'F'"
      End If
      glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
      glbSQL = glbSQL & " And sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"

      If locFL_PAGTO_MOVIMENTACAO_V3 And GlcTipoCalculo = 2 Then
         ' The left join to PERSONALIZACAOVERBA with type 6 plus this null test keeps only verbas
         ' without that personalization.
         glbSQL = glbSQL & " and P.cdVerba is null"
      End If

      'Se FOLHA COMPL
      If GlcTipoCalculo = 2 Then
        ' Tipo 2 reads the rescission complement competence and type held in locDataRescisaoCompl
        ' and locTpCalculoRescisaoCompl. This filter does not use locTpCalculoComplementar, and it
        ' does not require sqHabilitacao > 0.
        glbSQL = glbSQL & " And (dtCompetencia = #" & VB6Methods.Format6(locDataRescisaoCompl, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " And tpCalculo = " & locTpCalculoRescisaoCompl & ")"
      Else 'Se outros processos
        ' Tipo 10 reads the competence of glcDataCalculo with the control type. When
        ' TemDecimoNTransita is 1 and the type is 9, type 6 rows are also accepted.
        If GlcTipoCalculo = 10 Then
          glbSQL = glbSQL & " And (dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
          'Se há dec 13 já calculado, precisa ler dados do decimo nao pago na rescisao
          If sncFuncionario("TemDecimoNTransita").Value = 1 And locTpCalculoComplementar = 9 Then
            'Considerar 6 que são as ferias rescisorias não pagas
            glbSQL = glbSQL & " And tpCalculo In(9,6) And sqHAbilitacao > 0)"
          Else
            glbSQL = glbSQL & " And tpCalculo = " & locTpCalculoComplementar & " And sqHAbilitacao > 0)"
          End If
        Else
          ' Any other tipo accepts type 9 or any type below 8, and only enabled sequences
          ' (sqHabilitacao > 0).
          glbSQL = glbSQL & " And (dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
          glbSQL = glbSQL & " And (tpCalculo = 9 Or tpCalculo < 8) And sqHAbilitacao > 0)"
        End If
      End If

      ' Ordering by tpCalculo places type 1 rows before the others. The early exit in the main
      ' loop relies on this ordering.
      glbSQL = glbSQL & " order by tpCalculo, FichaFinanceira.cdVerba"

      'Criando snapShot
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then GoTo ErrHandler
      ' On success snpWork stays open and is consumed by the main loop below.
      If Not snpWork.EOF Then Exit While
      'Fecha SnapShot
      snpWork.Close()
      'Se não for rescisão no mês, sai
      If locTpCalculoComplementar <> 1 Then
        GoTo ErrHandler
      End If
      ' The retry changes the filter only for tipo 10, because only that branch builds the query
      ' from locTpCalculoComplementar.
      locTpCalculoComplementar = 9
    End While
    If locTpCalculoComplementar = 1 Then
      ' After a rescission match, the complement date becomes the dtPagamento of the first row
      ' read.
      locDataRescisaoCompl = snpWork("DtPagamento").Value
    End If

    'Soma do INSS já descontado da pessoa na competência
    Dim rsINSS As DAORecordset = Nothing
    ' Sums verbas 1110, 1160 and 1309 over every contract of the same person (joined through
    ' cdPessoa) for the competence and control type. This query uses a quoted 'yyyy-mm-dd' date,
    ' where the others use # literals.
    Dim vlINSS As Decimal
    vlINSS = 0
    funCreateRecordsetEx(String.Format("
Select 
    Sum(vlMensal) as ValorINSS
from FichaFinanceira FF 
  inner join Funcionario on Funcionario.cdMatricula = FF.cdMatricula and Funcionario.sqContrato = FF.sqContrato
WHERE Funcionario.cdPessoa = {0}
  And FF.dtCompetencia = '{1}'
  And FF.tpCalculo = {2}
  And FF.cdVerba In(1110,1160,1309)
  And FF.sqHabilitacao > 0
", sncFuncionario("cdPessoa").Value, VB6Methods.Format6(glcDataCalculo, "yyyy-mm-dd", 0, 0), locTpCalculoComplementar),
      512,
      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma,
      rsINSS)
    If Not rsINSS.EOF Then
      ' With no rows the sum stays 0.
      vlINSS = rsINSS("ValorINSS").Value
    End If
    rsINSS.Close()


    ' Zero means that no row has set it yet; it is filled from the first row that passes the main
    ' gate.
    locCompetenciaNaFinalizacao = 0
    'Se for Folha Complementar por Valor de Hora ou Salário Instrutor
    If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
      'Calculando os códigos de complementares
      For x = 1 To VB6ArrayMethods.UBound6(locArrayVerbasFeriasFaltaAfast_FolhaComplementar, 1)
        'Se a verba é de sistema
        If EhVerbaSistema(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)) Then
          ' A system verba in the list is replaced by its destination code, and the destination is
          ' marked 2. Any other verba is marked 1. A mark above 0 sends the verba's rows to the
          ' early branch of the main loop and into the hour recalculation after it.
          wCdVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).cdverbaDestino
          locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x) = wCdVerbaDestino
          arrayVerbaFicha(arrayVerbaApontador(wCdVerbaDestino).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl = 2
        Else
          arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl = 1
        End If
      Next
    End If

    If Not snpWork.EOF Then
      If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 Then
        ' The ceiling flag is set only on exact equality of the INSS sum with locVlLimite.
        ' Example: a sum of 828.39 against a limit of 828.39 sets it; 828.38 does not.
        If CDbl(vlINSS) = locVlLimite Then
          GlfINSSTetoFolhaMensal = True
        End If
      End If
    End If

    ' Main loop. Each FichaFinanceira row updates the verba entry found by its code, and a row may
    ' be skipped early through the LeituraProximoArrayFicha label.
    While Not snpWork.EOF

      'Verifica se a verba não tem veto de filtro
      If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inVerbaFeriasvencidasRescisao = 0 Then

        'Se for Folha Complementar por Horas
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
          'O valor da hora da folha mensal também é o mesmo para a complementar
          If snpWork("cdVerba").Value = 1017 Then
            ' Keeps the hour value of verba 1017. After the loop it is used to convert the values
            ' of the marked verbas back into hours.
            locValorHora_1017_FolhaCompl = snpWork("vlMensal").Value
          End If
          'Se a verba for pertencente a férias, Falta ou Afastamento, só atualiza no final, pois não desconta do líquido esse valor
          If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl > 0 Then
            ' For verbas marked as férias, falta or afastamento, the base, complement, auxiliary
            ' value and hours are copied. The verba is flagged "I" and set not to be processed.
            ' inRetificacao then picks the target: "B" fills integral and mensal, while "C" and
            ' "D" put vlMensal into vlIntegralC or vlIntegralD. The rest of the loop body is
            ' skipped.
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = snpWork("vlBaseCalculo").Value
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtHorasIntegral = snpWork("qtHorasIntegral").Value
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtHorasMensal = snpWork("qtHorasMensal").Value
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I"
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            If snpWork("inRetificacao").Value = "B" Then
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = snpWork("vlIntegral").Value
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = snpWork("vlMensal").Value
            ElseIf snpWork("inRetificacao").Value = "C" Then
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegralC = snpWork("vlMensal").Value
              If snpWork("vlAuxiliar").Value = 0 Then arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(9) = True
            ElseIf snpWork("inRetificacao").Value = "D" Then
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegralD = snpWork("vlMensal").Value
              If snpWork("vlAuxiliar").Value = 0 Then arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(9) = True
            End If
            GoTo LeituraProximoArrayFicha
          End If
        End If

        ' Each row starts disabled. The rules below may enable it, disable it again or override
        ' the result.
        locHabilitaVerba = False

        ' And binds tighter than OrElse, so this reads as (tipo 10 and opcao 5) or (tipo 2 and
        ' opcao other than 4) or option 10 different from 2. A row that fails this test changes
        ' nothing in arrayVerbaFicha.
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 OrElse GlcTipoCalculo = 2 And GlcOpcaoCalculo <> 4 OrElse arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) <> 2 Then
          If locCompetenciaNaFinalizacao = 0 Then
            locCompetenciaNaFinalizacao = CShort(snpWork("tpCalculo").Value)
          End If
          ' Example: the first gated row has tpCalculo 1, so the stored value becomes 1. A later
          ' row with tpCalculo 9 closes snpWork and ends the routine, which skips every post-loop
          ' step.
          If snpWork("tpCalculo").Value > 1 AndAlso locCompetenciaNaFinalizacao = 1 Then
            snpWork.Close()
            Exit Sub
          End If
          If GlcTipoCalculo = 10 Or GlcTipoCalculo = 2 Then
            ' Runs for tipo 10 and tipo 2 before the flags of the verba are read below.
            BuscaVerbaOrigemVinculo(snpWork("cdVerba").Value)
          End If

          ' A flag of "N" in memory defers to the flag stored on the row. Any other in-memory flag
          ' wins.
          If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value <> "N" Then
            locInHabilitadoMovto = arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value
          Else
            locInHabilitadoMovto = snpWork("InHabilitadoMovto").Value
          End If
          ' In the instructor-salary option, a stored "I" row is dropped when its verba, or the
          ' destination verba of a nonzero destination, has category "D".
          If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
            'Se o movimento estiver desabilitado e for Salário Instrutor desconsidera a verba
            If snpWork("InHabilitadoMovto").Value = "I" Then
              'Desconsidera parcela
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "D" Then
                GoTo LeituraProximoArrayFicha
              End If
              Dim cdVerbaDestinoInstrutor As Integer = arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).cdverbaDestino
              If cdVerbaDestinoInstrutor > 0 AndAlso arrayVerbaFicha(arrayVerbaApontador(cdVerbaDestinoInstrutor).Apontador).TpCategoria.Value = "D" Then
                GoTo LeituraProximoArrayFicha
              End If
            End If
          End If


          ' For the 13º case only rows stored as "B" or "I" are enabled. Every other rule in the
          ' Else branch, including the verba-specific overrides, is bypassed.
          If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
            If snpWork("InHabilitadoMovto").Value = "B" Or snpWork("InHabilitadoMovto").Value = "I" Then
              'Habilita para gravar valor zerado
              locHabilitaVerba = True
            End If
          Else
            ' Opcao 1 or 2 enables a verba by category. "P" is always enabled. "F" is enabled
            ' unless inTpProcessoFolCompl is "S" together with flag "F". Any other category is
            ' enabled when inTpProcessoFolCompl is "S" or the flag is "C".
            If GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Then
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "P" Then
                'Habilita para gravar a Base de Calculo mesmo que seja zero
                locHabilitaVerba = True
              ElseIf arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "F" Then
                If Not (arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inTpProcessoFolCompl.Value = "S" And locInHabilitadoMovto = "F") Then
                  'Habilita para que seja mostrado no recibo complementar
                  locHabilitaVerba = True
                End If
              Else
                If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inTpProcessoFolCompl.Value = "S" Then
                  locHabilitaVerba = True
                Else
                  If locInHabilitadoMovto = "C" Then
                    locHabilitaVerba = True
                  End If
                End If
              End If
            ElseIf arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "F" Then
              ' For other opcoes only category "F" can be enabled here, and it needs either
              ' inIncidenciaCalculo or inTpProcessoFolCompl set to "S".
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inIncidenciaCalculo.Value = "S" _
              Or arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inTpProcessoFolCompl.Value = "S" Then
                locHabilitaVerba = True
              End If
            End If

            'Na Complementar, habilita para que a verba seja calculada a Diferença de valor que deve ser paga ao funcionário
            If GlcTipoCalculo = 2 And GlcOpcaoCalculo <> 4 Then
              ' If the verba, or the verba named in its cdverbaOrigem, has option 10 set to 6, the
              ' stored values are copied with a zero base, the stored flag is kept, and option 6
              ' is pinned on the verba itself. The row then skips all later rules.
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 6 _
              Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).cdverbaOrigem).Apontador).inOpcoesVerba(10) = 6 Then
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = snpWork("vlIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = snpWork("vlMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = snpWork("InHabilitadoMovto").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 6
                GoTo LeituraProximoArrayFicha
              End If

              ' Only tipo 2 rows can reach this with sqHabilitacao 0, because the other filters
              ' require sqHabilitacao > 0.
              If GlcOpcaoCalculo <> 3 AndAlso (arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "P" _
                 And snpWork("sqHabilitacao").Value = 0) Then
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(9) = 1
              End If
            End If

            ' Per-verba overrides of the decision made above. Some codes are forced off. Some
            ' depend on the two optional flags or on the encargos setting. Others only capture
            ' hour or day totals used after the loop.
            Select Case snpWork("cdVerba").Value
              Case 1396   '13º salário efeito financeiro
                'Identifica se está fazendo cálculo complementar da rescisão
                If locTpCalculoComplementar = 1 Then
                  locHabilitaVerba = False
                End If
              Case 1005   'Folha de Salario
                locHabilitaVerba = False
              Case 1007   '13o adiantado
                locHabilitaVerba = False
              Case 1241   '13o indenizado na rescisao
                locHabilitaVerba = False
              Case 3242
                locHabilitaVerba = False
              Case 3243
                locHabilitaVerba = False
              Case 3244
                locHabilitaVerba = False
              Case 3133
                If GlcTipoCalculo = 2 Then
                  locHabilitaVerba = False
                End If
              Case 1013
                locHabilitaVerba = False
              Case 1155   'Férias Indenizadas
                locHabilitaVerba = False
              Case 1156   '1/3 Férias Indenizadas
                locHabilitaVerba = False
              Case 1157
                locHabilitaVerba = False
              Case 1287, 1288, 1291, 1292
                ' Enabled only when exactly one of the two flags is true. Example: retroactive
                ' True with parametrized ranges False keeps the earlier decision, while both True
                ' or both False disable the verba.
                If Not ehCalculoRetroativo And Not usarFaixasSalariaisParametrizadas Then
                  locHabilitaVerba = False
                ElseIf ehCalculoRetroativo And usarFaixasSalariaisParametrizadas Then
                  locHabilitaVerba = False
                End If
              Case 1276, 1277, 1281, 1282
                ' These verbas stay enabled only in a retroactive calculation.
                If Not ehCalculoRetroativo Then
                  locHabilitaVerba = False
                End If
              Case 1295, 1296, 1297, 1017, 1198
                If Not ehCalculoRetroativo And Not usarFaixasSalariaisParametrizadas Then
                  locHabilitaVerba = False
                ElseIf ehCalculoRetroativo And usarFaixasSalariaisParametrizadas Then
                  locHabilitaVerba = False
                End If
              Case 1344, 1260
                locHabilitaVerba = False
              Case 1039
                ' Assigns the comparison result directly, so this can enable the verba as well as
                ' disable it.
                locHabilitaVerba = glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.comEncargos
              Case 1474
                locHabilitaVerba = glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.comEncargos
              Case 1278
                ' The last of 1278, 1283, 1289 or 1293 read sets glcUltimoDiaMes, which later
                ' divides every monthly hour total.
                glcUltimoDiaMes = snpWork("qtIntegral").Value
              Case 1283
                glcUltimoDiaMes = snpWork("qtIntegral").Value
              Case 1289
                glcUltimoDiaMes = snpWork("qtIntegral").Value
              Case 1293
                glcUltimoDiaMes = snpWork("qtIntegral").Value
              Case 2100
                ' Stores the monthly hours and passes the stored QtMensal through TruncaDecimal
                ' with 2 decimals. The verba is enabled only if the MovimentoVariavel scan found
                ' 2100 or 2200 in a formula.
                glcHrsMesDiaEscala = snpWork("qtIntegral").Value
                locHrsMvtoVerba2100 = TruncaDecimal(snpWork("QtMensal").Value, 2)
                'Algumas verbas são populadas apenas se o retroativo for pago
                If tem2100RetroativoAcumulado <> 0 Then
                  locHabilitaVerba = True
                End If
              Case 2200
                glcHrsMesDiaEscala = snpWork("qtIntegral").Value
                ' Same as 2100, except that the hour total is not replaced for tipo 10 with opcao
                ' 2 or 5.
                If Not (GlcTipoCalculo = 10 And (GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 5)) Then 'Folha mensal Salário Instrutor ou Finaleira
                  locHrsMvtoVerba2100 = TruncaDecimal(snpWork("QtMensal").Value, 2)
                End If
                'Algumas verbas são populadas apenas se o retroativo for pago
                If tem2100RetroativoAcumulado <> 0 Then
                  locHabilitaVerba = True
                End If
              Case 2101
                glcHrsMesNotEscala = snpWork("QtMensal").Value
              Case 2102
                glcHrsMesDiaExced = snpWork("QtMensal").Value
              Case 2103
                glcHrsMesNotExced = snpWork("QtMensal").Value
              Case 1110
                ' A blank complement leaves GlfAliquotaINSSTetoFolhaCompl at the 0 set at the
                ' start.
                If VB6VariantMethods.Trim6(snpWork("vlComplemento").Value) <> "" Then
                  GlfAliquotaINSSTetoFolhaCompl = snpWork("vlComplemento").Value
                End If
              Case 3159, 1195
                If GlcOpcaoCalculo = 3 Then
                  ' In the transposition option these two verbas are forced on.
                  j = 2
                  locHabilitaVerba = True
                End If
            End Select
          End If

          ' j is reset for every row here, before the opcao 5 classification, so values set inside
          ' the Select Case above do not carry into the assignments.
          j = 0
          'Se o tipo de processamento(opcão de cálculo) for Finaleira (13o calculado com efeito financeiro)
          If GlcOpcaoCalculo = 5 Then
            ' Opcao 5 discards the earlier decision and reclassifies the row in order: by origin
            ' verba, by the listed férias verbas, by the category "F" rules, and then by the
            ' incidence list. Example: a verba whose origin is 1110 gets j = 1, so it is enabled
            ' with its quantities kept and its values zeroed.
            locHabilitaVerba = False
            Select Case arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).cdverbaOrigem
              Case 1004   'Folha de Salario
                j = 1
                locHabilitaVerba = True
              Case 1110   'INSS FOLHA MENSAL
                j = 1
                locHabilitaVerba = True
              Case 1111   'INSS 13o Salario Efeito Financeiro
                j = 1
                locHabilitaVerba = True
              Case 1114, 1115, 1116
                j = 1
                locHabilitaVerba = True
              Case 1160
                j = 1
                locHabilitaVerba = True
              Case 1309
                j = 1
                locHabilitaVerba = True
            End Select
            'tratamento de férias pagas junto com a folha de 13 salário
            Select Case snpWork("cdVerba").Value
              Case 1158, 1197, 1299
                j = 2
                locHabilitaVerba = True
            End Select
            'Iniciando verificações para habilitação da Verba
            If j = 0 And arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "F" Then
              ' Option 10 set to 99 enables with j = 1. The explicit lists below can still change
              ' j.
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 99 Then
                j = 1
                locHabilitaVerba = True
              End If
              ' The first list enables with j = 1. The other two lists disable with j = 2, which
              ' keeps them out of the incidence scan and out of the forced "N" flag.
              Select Case snpWork("cdVerba").Value
                Case 3242, 3243, 3244, 1013, 1155, 1156, 1157, 1241, 1004
                  j = 1
                  locHabilitaVerba = True
                Case 1209, 1210, 1211
                  j = 2
                  locHabilitaVerba = False
                Case 1019, 1345, 1161, 1191, 1311, 1329, 1261, 1192, 1179, 1165, 1189, 1187, 1182, 1188, 1260, 1302, 1127, 1344
                  j = 2
                  locHabilitaVerba = False
              End Select
              ' Runs only if nothing above has classified the row. Option 10 of 6 or 2, or verba
              ' 3074, gives j = 2 and enables it.
              If j = 0 And (arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 6 _
                Or arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 2 _
                Or snpWork("cdVerba").Value = 3074) Then
                j = 2
                locHabilitaVerba = True
              End If
            End If
            If j = 0 Then
              ' Rewinds for each row and scans the three incidences linearly. The first matching
              ' verba ends the scan with j = 2.
              rsVerbaIncidencia.MoveFirst()
              While Not rsVerbaIncidencia.EOF
                If snpWork("cdVerba").Value = rsVerbaIncidencia("cdVerba").Value Then
                  j = 2
                  locHabilitaVerba = True
                  Exit While
                End If
                rsVerbaIncidencia.MoveNext()
              End While
            End If

            ' Verbas left unclassified in opcao 5 are flagged "N", with 1005 as the only
            ' exception.
            If j = 0 And snpWork("cdVerba").Value <> 1005 Then
              'Força que aparece como não habilitada para pagamento de folha
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "N"
            End If
          End If

          ' Calendar verbas are enabled in tipo 2 with opcao 1 or 2, whatever the rules above
          ' decided.
          If GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) And arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inVerbaCalendario Then
            locHabilitaVerba = True
          End If

          'Encargo retroativo
          If GlcTipoCalculo = 10 Then
            ' Without retroactive encargos, tipo 10 turns off verbas whose option 10 is 6.
            If glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos And arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 6 Then
              locHabilitaVerba = False
            End If
          End If

          'Verifica se a verba está ou não disponível para transposição no final do calculo.
          If InStr(locVerbas2, VB6Methods.Format6(snpWork("cdVerba").Value, "0000", 0, 0)) > 0 Then
            ' A verba whose four-digit code appears in the transposition list is enabled. Example:
            ' list "0000,1017,2200" and row verba 2200 give a match, so the verba is enabled.
            locHabilitaVerba = True
          End If

          ' The INSS-in-complementary option enables every row that passed the gate and uses full
          ' copying with j = 2.
          If GlcOpcaoCalculo = 6 Then
            'Se o tipo de processamento(opcão de cálculo) for Calculo de INSS na Complementar
            j = 2
            locHabilitaVerba = True
          End If

          'Verifica se a verba deve ser gravada ou não
          If locHabilitaVerba Then
            ' Only "B" rows are assigned here. Rows of other rectification types go to the Else
            ' branch further down.
            If snpWork("inRetificacao").Value = "B" Then
              ' For a type strictly between 1 and 9 outside the instructor-salary option, only the
              ' movement flag is set and no values are copied. Example: tpCalculo 6 sets only the
              ' flag.
              If snpWork("tpCalculo").Value > 1 And snpWork("tpCalculo").Value < 9 AndAlso Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = locInHabilitadoMovto
              Else
                ' Quantities, hours and tpCalculo are always copied here. vlMensalAnterior keeps
                ' the stored vlMensal only in opcao 1 or 2 of tipo 10 or tipo 2.
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
                If GlcTipoCalculo = 10 Then
                  If GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Then
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensalAnterior = snpWork("vlMensal").Value
                  End If
                Else
                  If GlcTipoCalculo = 2 Then
                    If GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Then
                      arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensalAnterior = snpWork("vlMensal").Value
                    End If
                  End If
                End If
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtHorasIntegral = snpWork("qtHorasIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtHorasMensal = snpWork("qtHorasMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).tpCalculo = CShort(snpWork("tpCalculo").Value)
                ' j = 1 keeps the quantities, zeroes the values, copies the complement only for
                ' 1004, and sets the flag to "I" when the row was "I" or to "S" otherwise. j = 2
                ' copies every stored value and sets the flag to "I".
                If j > 0 Then

                  If j = 1 Then
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
                    If snpWork("cdVerba").Value = 1004 Then
                      arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                    If snpWork("InHabilitadoMovto").Value = "I" Then
                      arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I"
                    Else
                      arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                  Else
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = snpWork("vlIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = snpWork("vlMensal").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = snpWork("vlBaseCalculo").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I"
                  End If
                ElseIf (locInHabilitadoMovto = "I" Or GlcOpcaoCalculo = 3) And
                     arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inTpProcessoContabil.Value = "N" _
                     And snpWork("cdVerbaSiope").Value = 0 Then
                  ' Full copy for rows flagged "I", or in opcao 3, but only when
                  ' inTpProcessoContabil is "N" and the verba has no SIOPE id (0).
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = snpWork("vlIntegral").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = snpWork("vlMensal").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = snpWork("vlBaseCalculo").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I"
                Else
                  ' In tipo 2 with opcao 1 or 2, verba 2200 keeps its quantities. Every other
                  ' verba except 1250, 1251, 1391, 1392, 1138 and 1139 gets vlIntegral equal to
                  ' the positive vlAuxiliar, or 0. Example: vlAuxiliar 150 gives 150, while -20
                  ' gives 0.
                  If GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) And snpWork("cdVerba").Value = 2200 Then
                    'Se for Complementar preenche Integral e Mensal para verba de Horas
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
                  ElseIf Not (snpWork("cdVerba").Value = 1250 Or snpWork("cdVerba").Value = 1251 Or
                         snpWork("cdVerba").Value = 1391 Or
                         snpWork("cdVerba").Value = 1392 Or snpWork("cdVerba").Value = 1138) AndAlso
                         snpWork("cdVerba").Value <> 1139 Then
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral =
                    If(snpWork("vlAuxiliar").Value > 0, snpWork("vlAuxiliar").Value, 0)
                  End If

                  ' Whatever happened above, this fallback leaves vlMensal and the base at zero,
                  ' the complement blank, and vlAuxiliar and the flag taken from the row.
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = 0
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = " "
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = locInHabilitadoMovto
                  ' Se é uma complementar
                  If GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) And snpWork("cdVerba").Value = 2200 Then
                    'Colocando os valores na verba destino
                    glbParametro1 = arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).cdverbaDestino
                    ' The quantities of 2200 and its zeroed values are mirrored onto the
                    ' destination verba held in glbParametro1.
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).qtIntegral = snpWork("qtIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).QtMensal = snpWork("QtMensal").Value
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).vlBaseCalculo = 0
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).vlComplemento.Value = " "
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
                    arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).InHabilitadoMovto.Value = locInHabilitadoMovto
                  End If
                End If

                If GlcOpcaoCalculo = 6 Then
                  If snpWork("cdVerba").Value = 3123 Then
                    ' In opcao 6, the base of verba 3123 is replaced by
                    ' BuscaVerbasINSSFolhaComplementar for the matricula, contract and calculation
                    ' date.
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = BuscaVerbasINSSFolhaComplementar(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, glcDataCalculo)
                  End If
                End If

                ' When the folha type is 10, the 13º part of this test always holds, so only the
                ' folha type matters. The setting or opcao 3 marks the verba as processed rather
                ' than recorded, and inNaoPagaDifFolhaCompl forces processing either way.
                If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) _
                   And GlcTipoCalculo = 10 Then
                  If snpInstalacaoGeral("inPagaDifCompAcumulada").Value Or GlcOpcaoCalculo = 3 Then
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "S"
                  Else
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
                  End If
                  If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inNaoPagaDifFolhaCompl Then
                    arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "S"
                  End If
                End If
              End If
            Else
              ' For rows other than "B", a category "F" verba with incidence "S" that is not
              ' stored as "I" is switched back off. When Y holds, "C" and "D" rows fill
              ' vlIntegralC and vlIntegralD from vlMensal.
              locHabilitaVerba = True
              If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).TpCategoria.Value = "F" And arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inIncidenciaCalculo.Value = "S" _
                 AndAlso Not (snpWork("InHabilitadoMovto").Value = "I") Then
                locHabilitaVerba = False
              End If
              'Se for do Tipo Diferenças Salariais preenche coluna Integrais
              If Y Then
                'Se for do tipo Diferenças Salariais Retroativas Encargo "C"
                If snpWork("inRetificacao").Value = "C" Then
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegralC = snpWork("vlMensal").Value
                  If snpWork("vlAuxiliar").Value = 0 Then arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(9) = True
                  'Se for do tipo Diferenças Salariais Retroativas Valor anterior "D"
                ElseIf snpWork("inRetificacao").Value = "D" Then
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegralD = snpWork("vlMensal").Value
                  If snpWork("vlAuxiliar").Value = 0 Then arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inOpcoesVerba(9) = True
                End If
              End If
            End If
          End If
        End If
      End If
' Target of every early skip; each path through the loop body ends by advancing snpWork.
LeituraProximoArrayFicha:
      snpWork.MoveNext()
    End While
    ' Reached only when the loop ends normally. The early Exit Sub inside the loop has already
    ' closed snpWork.
    snpWork.Close()

    'Recalcula as horas com o valor da hora do Salário Instrutor da folha mensal
    If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 And locValorHora_1017_FolhaCompl > 0 Then
      ' Converts the values of the marked verbas back into hours using the hour value of 1017,
      ' only where hours were already present. Example: vlMensal 300 at 15 per hour gives 20
      ' monthly hours.
      For x = 1 To VB6ArrayMethods.UBound6(locArrayVerbasFeriasFaltaAfast_FolhaComplementar, 1)
        If arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).qtHorasMensal > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).vlMensal / locValorHora_1017_FolhaCompl
            arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(locArrayVerbasFeriasFaltaAfast_FolhaComplementar(x)).Apontador).vlIntegral / locValorHora_1017_FolhaCompl
        End If
      Next
    End If

    ' Before transposition, verba 3239 is set to "S".
    If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 Then
      'Limpando Adicional de Transposição antes da transposição
      arrayVerbaFicha(arrayVerbaApontador(3239).Apontador).InHabilitadoMovto.Value = "S"
    End If

    If GlcOpcaoCalculo = 5 Then
      ' Closes the incidence recordset opened for opcao 5. Verbas 1158, 1197 and 1299 are then set
      ' to be recorded, flagged "I" and excluded from processing.
      rsVerbaIncidencia.Close()   'Encerrando o RecordSet de Verbas de Desconto
      arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).inGravaFicha.Value = "S"
      arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).InHabilitadoMovto.Value = "I"
      arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).inHabilitadoProcesso.Value = "N"

      'verbas de férias de rescisão pagas juntamente com a folha de 13 salário
      arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).inGravaFicha.Value = "S"
      arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).InHabilitadoMovto.Value = "I"
      arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).inHabilitadoProcesso.Value = "N"

      arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).inGravaFicha.Value = "S"
      arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).InHabilitadoMovto.Value = "I"
      arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).inHabilitadoProcesso.Value = "N"

    End If

    'Determina as horas de um único dia a partir das horas do mês
    glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / glcUltimoDiaMes
    ' Like the line above, each monthly hour total is divided by glcUltimoDiaMes, which holds the
    ' last quantity read from 1278, 1283, 1289 or 1293, or its earlier value. Example: 220 hours
    ' over 30 days gives about 7.33 hours per day.
    glcHrsUnicoNotEscala = glcHrsMesNotEscala / glcUltimoDiaMes
    glcHrsUnicoDiaExced = glcHrsMesDiaExced / glcUltimoDiaMes
    glcHrsUnicoNotExced = glcHrsMesNotExced / glcUltimoDiaMes

    'Habilita Dezembro de Férias Proporcionais para Férias Retroativas Proporcionais devidas no mês de competência
    If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) And GlcOpcaoCalculo <> 3 Then
      ' Skipped for the 13º case and for opcao 3. Reads type 3 rows paid on glcDataCalculo that
      ' are verbas 1991 or 1992, or that carry personalization 2 or 3.
      glbSQL = "Select QtIntegral,QtMensal,FichaFinanceira.cdVerba,vlComplemento,inHabilitadoMovto,vlAuxiliar " &
               " FROM FichaFinanceira, PersonalizacaoVerba"
      glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & sncFuncionario("cdMatricula").Value
      glbSQL = glbSQL & "   And FichaFinanceira.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
      glbSQL = glbSQL & "   And (FichaFinanceira.dtPagamento = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & "   And FichaFinanceira.tpCalculo = 3 And sqHabilitacao > 0)"
      glbSQL = glbSQL & " And ((FichaFinanceira.cdVerba = 1991 Or FichaFinanceira.cdVerba = 1992)"
      glbSQL = glbSQL & "  Or  FichaFinanceira.cdVerba In(Select cdVerba FROM PersonalizacaoVerba"
      glbSQL = glbSQL & "     Where PersonalizacaoVerba.cdverba = FICHAFINANCEIRA.cdverba"
      glbSQL = glbSQL & "       And PersonalizacaoVerba.tpPersonalizacao In(2,3)))"
      'Criando snapShot
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then GoTo ErrHandler
      'Lendo os valores de férias proporcionais já calculados para a mensal
      While Not snpWork.EOF
        ' The first two code groups match empty branches, so those verbas keep their current
        ' state. Other verbas are updated only when their in-memory flag is "N" or "I".
        If snpWork("cdVerba").Value = 1228 _
         Or snpWork("cdVerba").Value = 1232 _
         Or snpWork("cdVerba").Value = 1073 _
         Or snpWork("cdVerba").Value = 1265 Then
        ElseIf snpWork("cdVerba").Value = 1230 _
         Or snpWork("cdVerba").Value = 1234 _
         Or snpWork("cdVerba").Value = 1235 _
         Or snpWork("cdVerba").Value = 1090 _
         Or snpWork("cdVerba").Value = 1266 Then
          'Desabilita para pagamento as verbas de Desconto pois são abatedores das férias de Dezembro proporcionais
        ElseIf arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "N" _
         Or arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I" Then
          ' For 1991, the acquisition period whose concession starts inside the ponto period fills
          ' slot 1 of arrayDataTipoMedia. If no such period exists, the row is skipped without any
          ' update.
          If snpWork("cdVerba").Value = 1991 Then
            'Ferias Proporcionais
            glbSQL = "Select PeriodoAquisicao.* From PeriodoConcessao, PeriodoAquisicao"
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula=" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And PeriodoConcessao.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " And (PeriodoConcessao.dtInicioConcessao "
            glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "          And #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " And (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
            glbSQL = glbSQL & "  And PeriodoAquisicao.sqContrato = PeriodoConcessao.SqContrato)"
            glbSQL = glbSQL & "  And PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
            'Criando snapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then GoTo ErrHandler
            If Not glbSnapShot.EOF Then
              arrayDataTipoMedia(1).dtInicio = glbSnapShot("dtInicioPeriodo").Value
              arrayDataTipoMedia(1).dtFim = glbSnapShot("dtFimPeriodo").Value
            Else
              glbSnapShot.Close()
              GoTo LeituraProximoRSFeriasProporcional
            End If
            glbSnapShot.Close()
          ElseIf snpWork("cdVerba").Value = 1992 Then
            'Verba de Férias vencidas Proporcionais Rescisão
            glbSQL = "Select PeriodoAquisicao.* From PeriodoConcessao, PeriodoAquisicao"
            ' Same lookup as for 1991, but it fills slot 2 for verba 1992.
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula=" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And PeriodoConcessao.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " And (PeriodoConcessao.dtInicioConcessao "
            glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "          And #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " And (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
            glbSQL = glbSQL & "  And PeriodoAquisicao.sqContrato = PeriodoConcessao.SqContrato)"
            glbSQL = glbSQL & "  And PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
            'Criando SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then GoTo ErrHandler
            If Not glbSnapShot.EOF Then
              arrayDataTipoMedia(2).dtInicio = glbSnapShot("dtInicioPeriodo").Value
              arrayDataTipoMedia(2).dtFim = glbSnapShot("dtFimPeriodo").Value
            Else
              glbSnapShot.Close()
              GoTo LeituraProximoRSFeriasProporcional
            End If
            glbSnapShot.Close()
          End If
          ' The quantities, complement, auxiliary value and flag come from the stored row, and the
          ' values are zeroed. inPagaDifCompAcumulada decides between processing the verba
          ' ("N"/"S") and recording it ("S"/"N").
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = snpWork("InHabilitadoMovto").Value
          If snpInstalacaoGeral("inPagaDifCompAcumulada").Value Then
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "S"
          Else
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
          End If
        End If
LeituraProximoRSFeriasProporcional:
        snpWork.MoveNext()
      End While

      snpWork.Close()

      ' Second pass over rows of types 5, 6 and 7 at the competence that are verba 1993 or carry
      ' personalization 3. Only verbas whose in-memory flag is "N" or "I" are updated.
      glbSQL = "Select QtIntegral,QtMensal,FichaFinanceira.cdVerba,vlComplemento,inHabilitadoMovto,vlAuxiliar " &
               "FROM FichaFinanceira, PersonalizacaoVerba"
      glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & sncFuncionario("cdMatricula").Value
      glbSQL = glbSQL & "   And FichaFinanceira.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
      glbSQL = glbSQL & "   And (FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & "    And (FichaFinanceira.tpCalculo = 5 Or FichaFinanceira.tpCalculo = 6 Or FichaFinanceira.tpCalculo = 7))"
      glbSQL = glbSQL & "   And ((FichaFinanceira.cdVerba = 1993)"
      glbSQL = glbSQL & "    Or  (PersonalizacaoVerba.cdVerba = FichaFinanceira.cdVerba"
      glbSQL = glbSQL & "    And  PersonalizacaoVerba.tpPersonalizacao = 3))"
      'Criando SnapShot
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then GoTo ErrHandler
      While Not snpWork.EOF
        If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "N" Or
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I" Then
          If snpWork("cdVerba").Value = 1993 Then
            ' For 1993, the parcels are ordered by dtParcela, so the earliest parcel inside the
            ' ponto period fills slot 3. If there is none, the row is skipped.
            glbSQL = "Select * FROM Periodo13SParcelas, Periodo13SAquisicao"
            glbSQL = glbSQL & " Where (Periodo13SParcelas.cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And Periodo13SParcelas.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " And (Periodo13SParcelas.dtParcela "
            glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "          And #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " And ((Periodo13SAquisicao.cdMatricula = Periodo13SParcelas.cdMatricula"
            glbSQL = glbSQL & "   And Periodo13SAquisicao.sqContrato = Periodo13SParcelas.sqContrato)"
            glbSQL = glbSQL & "   And Periodo13SAquisicao.nrAnoPeriodo = Periodo13SParcelas.nrAnoPeriodo)"
            glbSQL = glbSQL & " order by dtParcela"
            'Criando SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then GoTo ErrHandler
            If Not glbSnapShot.EOF Then
              arrayDataTipoMedia(3).dtInicio = glbSnapShot("dtInicioPeriodo").Value
              arrayDataTipoMedia(3).dtFim = glbSnapShot("dtFimPeriodo").Value
            Else
              glbSnapShot.Close()
              GoTo LeituraProximoRSDec_Terceiro_Final
            End If
            glbSnapShot.Close()
          End If
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
          ' vlIntegral receives the stored auxiliary value, except verba 1136, which gets 0.
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = If(snpWork("cdVerba").Value = 1136, 0, snpWork("vlAuxiliar").Value)
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
          arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = snpWork("InHabilitadoMovto").Value
          If snpInstalacaoGeral("inPagaDifCompAcumulada").Value Then
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "S"
          Else
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
          End If
        End If
LeituraProximoRSDec_Terceiro_Final:
        snpWork.MoveNext()
      End While
      snpWork.Close()

      'Se houve Rescisão no mês
      If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) And GlcOpcaoCalculo <> 5 AndAlso VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
        ' Rescission pass over type 1 rows at the competence, run only when the rescission falls
        ' in the calculation month and the opcao is not 5.
        glbSQL = "Select QtIntegral,QtMensal,cdVerba,vlComplemento,inHabilitadoMovto,vlAuxiliar  FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And FichaFinanceira.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " And (FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " And FichaFinanceira.tpCalculo = 1 And sqHAbilitacao > 0)"
        'Criando SnapShot
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then GoTo ErrHandler
        ' With no rescission rows, the 1109 and 2200 adjustments below are skipped as well.
        If snpWork.EOF Then
          snpWork.Close()
        Else
          While Not snpWork.EOF
            If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "N" Or
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "I" Then
              If snpWork("cdVerba").Value = 1993 Then
                ' For 1993, glcDtSaldoSalario becomes both the start and the end of slot 3. If it
                ' is not a date, the row is skipped.
                If Not VB6Methods.IsDate6(glcDtSaldoSalario) Then GoTo LeituraProximoRSRescisao
                arrayDataTipoMedia(3).dtInicio = glcDtSaldoSalario
                arrayDataTipoMedia(3).dtFim = glcDtSaldoSalario
              End If
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).qtIntegral = snpWork("qtIntegral").Value
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).QtMensal = snpWork("QtMensal").Value
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlIntegral = If(snpWork("cdVerba").Value = 1136, 0, snpWork("vlAuxiliar").Value)
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlMensal = 0
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlBaseCalculo = 0
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlComplemento.Value = snpWork("vlComplemento").Value
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).vlAuxiliar = snpWork("vlAuxiliar").Value
              arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = snpWork("InHabilitadoMovto").Value
              ' Only tipo 10 follows the accumulated-difference setting. Every other tipo records
              ' the verba and excludes it from processing.
              If GlcTipoCalculo = 10 Then
                If snpInstalacaoGeral("inPagaDifCompAcumulada").Value Then
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "N"
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "S"
                Else
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
                End If
              Else
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
              End If
            End If
LeituraProximoRSRescisao:
            snpWork.MoveNext()
          End While
          snpWork.Close()

          'faz com que o valor da média de 13o seja gravado para que as verbas de férias vencidas na rescisão seja calculada
          If arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value <> "N" Then
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value = "S"
            If Not (GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2)) Then
              arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value = "R"
            End If
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlIntegralD = 0
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlBaseCalculo = 0
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value = "S"
            ' The destination verba mirrors 1109 after 1109 has been updated, so it inherits the
            ' new flags. Its vlIntegral comes from the vlAuxiliar of 1109, not from that of 2200.
            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegralD = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlBaseCalculo = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value
            'faz com que o valor do saldo de salário seja gravado para que as verbas de férias vencidas na rescisão seja calculada
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlAuxiliar
            ' The block for 2200 starts above this line. Verba 2200 is set the same way, with its
            ' own auxiliary value as vlIntegral and process flag "R" for every tipo, and its
            ' destination mirrors it.
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegralD = 0
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlBaseCalculo = 0
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).inHabilitadoProcesso.Value = "R"
            ' This reuses locVerbaDestino, so the destination of 1109 must be fully written before
            ' this point.
            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegralD = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlBaseCalculo = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).inGravaFicha.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).InHabilitadoMovto.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).inHabilitadoProcesso.Value
          End If
        End If
      End If
    End If
    'Fim Habilita Dezembro para Retroativas Médias de Férias Proporcionais

    'Insere no movimento variável as verbas com valor zerado para servir de informação nas próximas competências
    If GlcTipoCalculo = 10 Then
      ' Runs for tipo 10 only, and only when no earlier exit or jump ended the routine.
      MovtoTemVariavel(10, "N", -1)
    End If

' Every GoTo ErrHandler lands here and simply ends the routine, without closing recordsets or
' undoing changes already made.
ErrHandler:
  End Sub

End Module
