' Reads one employee's variable pay movements for the current calculation and folds them into the
' shared in-memory pay item table, arrayVerbaFicha, which is reached through
' arrayVerbaApontador(cdVerba).Apontador. MovtoTemVariavel first builds a SQL text whose filters
' depend on the calculation type, the 13th-salary payment options and the competence date. The
' rows are then read in verba order, and each row either overwrites or accumulates values,
' quantities and status flags on the matching entry and on its origin verba. After the loop it
' truncates selected hour totals, may call TransitaAdtoFolha, and zeroes verba 1364 when verba
' 1363 received accumulated months.
Option Strict Off
Option Explicit On

Imports GP.TOAST
Imports Torravo.GP.UTILS
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modCALCULO

    ''' <summary>
    ''' PTipoCalculo is the movement type to load. PHabilitaProcesso ("S" or "N") is written into
    ''' inHabilitadoProcesso of every entry the routine touches. A nonzero PZeraComplementar, only
    ''' under calculation type 10, clears entries instead of loading them. Besides the array
    ''' entries, the routine changes the shared SQL text glbSQL, the recordset snpWork,
    ''' locVlrVantagem_C/D, locVerbaOrigem/Destino and several glcForm_ and glcValorAux globals.
    ''' </summary>
    Sub MovtoTemVariavel(ByVal PTipoCalculo As Short, ByVal PHabilitaProcesso As String, Optional ByVal PZeraComplementar As Short = 0)
        ' Holds True (-1 in a Short) once a type-8 row of a process-36 verba is seen in
        ' calculation type 9. TransitaAdtoFolha is then run once, after the loop, instead of
        ' applying that row.
        Dim sAtualizaTransitaRescisaoRotCalcCompet As Short
        Dim locDtCompet13 As String
        Dim locDtCompetAte As String
        ' Holds "@"-prefixed four-digit verba codes, for example "@1025@1030", whose hour totals
        ' get truncated to two decimals after the loop.
        Dim locVerbasTemporaria As String = ""

        ' Both dates are formatted as zero-padded "yyyy/mm", so the text comparison follows
        ' calendar order. The TemMovVar shortcut only applies when the calculation month is not
        ' earlier than locGlcDataCalculo; for earlier months the query always runs.
        If Format6(glcDataCalculo, "yyyy/mm", 0, 0) >= Format6(locGlcDataCalculo, "yyyy/mm", 0, 0) Then
            If sncFuncionario("TemMovVar").Value = 0 Then Exit Sub
        End If

        ' locDtCompet13 is the competence date used in every dtCompetencia filter below, both
        ' directly and to derive the month and year of the vacation concession.
        locDtCompet13 = locDtCompetFichaDe
        locDtCompetAte = locDtCompetFichaAte

        ' Movements are read from the history table only when the pecuniary leave parameter is on
        ' and the calculation date falls before glbDtRef. Otherwise the current table is used.
        If (GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger And (Format6(glcDataCalculo, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0))) Then
            glbSQL = "Select * From MovimentoVariavel_Historico"
        Else
            glbSQL = "Select * From MovimentoVariavel"
        End If
        ' Every branch below appends to this base filter, so the employee and contract restriction
        ' applies to all the movement types that get added.
        glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario("cdMatricula").Value & _
                          "    and SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
        ' Types 1 and 9 load a set of movement types joined by OR inside one parenthesis. That
        ' parenthesis opens here and closes with the type-8 term.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
            ' PTipoCalculo is always in the set. Type 1 is added again only when the calculation
            ' itself is type 1, and types 3 and 8 are always included.
            glbSQL = glbSQL & " AND ((TpCalculo=" & PTipoCalculo & ")"
            If GlcTipoCalculo = 1 Then
                glbSQL = glbSQL & "  OR  (tpCalculo=1) "
            End If
            glbSQL = glbSQL & "  OR  (TpCalculo=3)"
            ' Type 5 (and likewise types 6 and 7 below) is left out when its payment option is
            ' "N", the installment option is "D" and the installation flag inNaoTransita13Folha is
            ' set. A single-space option also leaves it out.
            If Not CBool(locInPagtoFolha13sAdto = "N" And locInParcela13s = "D" And snpInstalacaoGeral("inNaoTransita13Folha").Value) Then
                If Not locInPagtoFolha13sAdto = " " Then
                    glbSQL = glbSQL & " OR (TpCalculo=5)"
                End If
            End If
            If Not CBool(locInPagtoFolha13sAnual = "N" And locInParcela13s = "D" And snpInstalacaoGeral("inNaoTransita13Folha").Value) Then
                If Not locInPagtoFolha13sAnual = " " Then
                    glbSQL = glbSQL & " OR (TpCalculo=6)"
                End If
            End If
            If Not CBool(locInPagtoFolha13sFinal = "N" And locInParcela13s = "D" And snpInstalacaoGeral("inNaoTransita13Folha").Value) Then
                If Not locInPagtoFolha13sFinal = " " Then
                    glbSQL = glbSQL & " OR (tpCalculo=7)"
                End If
            End If
            glbSQL = glbSQL & "  OR  (tpCalculo=8))"

            ' Verbas 1119 and 3253 are never loaded in calculation types 1 and 9.
            glbSQL = glbSQL & " AND (cdVerba <> " & 1119 & ")"
            glbSQL = glbSQL & " AND (cdVerba <> " & 3253 & ")"
        Else
            ' Other calculation types load only the requested movement type and one habilitation
            ' sequence.
            glbSQL = glbSQL & " AND (tpCalculo=" & PTipoCalculo & ")"
            ' The "{0}" is left as literal text here. subSqlMovimentoVariavel is handed
            ' glcSqHabilitacao together with this SQL.
            glbSQL = glbSQL & " AND (sqHabilitacao = {0})"
            ' esta condição vai obrigar que um Movimento Variável do tpCalculo = 1 seja lançado na 
            ' sqHabilitacao = 1 e não em OUTRA, pois caso isto aconteça, a importação digitada informará
            ' erro informando que a Verba já foi lançada para o funcionário ao usar ADD, passando a obrig_
            ' atoriamente o Método Update, que não é permitido ao ser usada a tabela virtual, e o sistema 
            ' abortará a execução do Cálculo Mensal.
        End If
        ' The # delimiters make this a date literal in the SQL dialect used, so locDtCompet13 must
        ' already be in a form that dialect accepts.
        glbSQL = glbSQL & " AND (dtCompetencia = #" & locDtCompet13 & "#)"
        ' Vacation calculations also pull type-9 movements that are to be paid as an advance. They
        ' are joined to a concession that starts in the competence month, as long as no such
        ' payment is already in the financial record.
        If PTipoCalculo = 3 Then
            glbSQL = glbSQL & " Union Select MovimentoVariavel.* From MovimentoVariavel,PeriodoConcessao "

            glbSQL = glbSQL & " Where (MovimentoVariavel.CdMatricula=" & sncFuncionario("cdMatricula").Value & _
                              " and MovimentoVariavel.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            ' This half of the UNION is keyed to glbDtRef as the competence, not to locDtCompet13.
            glbSQL = glbSQL & " and dtCompetencia =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            glbSQL = glbSQL & " and tpCalculo = 9 "
            glbSQL = glbSQL & " and sqHabilitacao = 1 "
            glbSQL = glbSQL & " and (PeriodoConcessao.CdMatricula=" & sncFuncionario("cdMatricula").Value & _
                             " and PeriodoConcessao.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            ' The month and year come from locDtCompet13. For example, a competence of 03/01
            ' matches any concession starting in March of that same year.
            glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(Format6(locDtCompet13, "mm/dd/yyyy", 0, 0)))
            glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(Format6(locDtCompet13, "mm/dd/yyyy", 0, 0)))
            ' inPagarComoAdto is compared with -1, the stored value of a True flag, so only
            ' concessions marked to be paid as an advance qualify.
            glbSQL = glbSQL & " and inPagarComoAdto = -1"

            ' Only verbas linked to process type 41 qualify.
            glbSQL = glbSQL & " and cdVerba in(Select cdVerba from VerbaTipoProcesso"
            glbSQL = glbSQL & "                     where cdTipoProcesso = 41)"
            ' The NOT EXISTS drops the advance once a type-3 financial record with a positive
            ' habilitation already holds a process-41 verba for this competence. Without it, the
            ' advance would be loaded again on every recalculation.
            glbSQL = glbSQL & " and not exists("
            glbSQL = glbSQL & "                Select FF.cdMatricula from FichaFinanceira FF"
            glbSQL = glbSQL & "                Where (FF.CdMatricula=" & sncFuncionario("cdMatricula").Value & _
                              "                and FF.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "                and FF.dtCompetencia =#" & locDtCompet13 & "#"
            glbSQL = glbSQL & "                and FF.tpCalculo = 3 "
            glbSQL = glbSQL & "                and FF.sqHabilitacao > 0"
            glbSQL = glbSQL & "                and FF.cdVerba in(Select cdVerba from VerbaTipoProcesso"
            glbSQL = glbSQL & "                               where cdTipoProcesso = 41)"
            glbSQL = glbSQL & "               )"
        End If

        ' Rows of the same verba come together and in sqMovimento order. This lets the "I" rows
        ' overwrite and the "B", "C" and "D" rows accumulate in a predictable sequence. For a
        ' UNION this ORDER BY sorts the combined result.
        glbSQL = glbSQL & " ORDER BY CdVerba, sqMovimento, inRetificacao"

        ' snpWork is the recordset walked by the loop; it is closed right after the loop ends.
        snpWork = subSqlMovimentoVariavel(glbSQL, GlcTipoCalculo, glcSqHabilitacao)

        Do While Not snpWork.EOF
            locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdverbaOrigem
            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdverbaDestino
            ' Verbas 1003 and 1280 are skipped without any log entry.
            If snpWork("cdVerba").Value = 1003 Or snpWork("cdVerba").Value = 1280 Then
                GoTo ProxMovVar
            End If
            '                              Array  Juntar lançto. Saldo Salário
            If snpWork("cdVerba").Value = 1109 Or locVerbaOrigem = 1109 Then
                FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Movto Saldo Salário Ignorado => Lançar nas Verbas Provento")
                GoTo ProxMovVar
            End If
            ' Verbas 1005 and 1006 are logged and skipped in the same way as the salary balance.
            If snpWork("cdVerba").Value = 1005 Or snpWork("cdVerba").Value = 1006 Then
                FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Movto Saldo Negativo Ignorado, verba controlada pelo Sistema ")
                GoTo ProxMovVar
            End If
            ' The destination verba of 1114 only takes type-8 movements when the calculation
            ' itself is type 8.
            If snpWork("cdVerba").Value = arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).cdverbaDestino Then
                If GlcTipoCalculo <> 8 And snpWork("tpCalculo").Value = 8 Then
                    GoTo ProxMovVar
                End If
            End If
            ' The process type list is searched as text for "36". A match skips the row and defers
            ' the work to TransitaAdtoFolha after the loop.
            If GlcTipoCalculo = 9 And snpWork("tpCalculo").Value = 8 And InStr(LocVerbasTipoProcesso(snpWork("cdVerba").Value), "36") > 0 Then
                sAtualizaTransitaRescisaoRotCalcCompet = True
                GoTo ProxMovVar
            End If

            '   Pegar Posição da verba no Arrayzão pela cdverba do Movto Variável
            i = Calendario_Index(1, 0, snpWork("cdVerba").Value, 0, "")
            If i <= 0 Then
                ' For calculation type 2 with option 4, the movement is stored directly. The
                ' quantity is set to glcHrsMesDiaEscala and the value goes to the plain, C or D
                ' slot by inRetificacao. The row then ends here, skipping the reset and
                ' accumulation logic below.
                If GlcTipoCalculo = 2 And GlcOpcaoCalculo = 4 Then
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = glcHrsMesDiaEscala
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = glcHrsMesDiaEscala
                    If snpWork("inRetificacao").Value = "B" Or snpWork("inRetificacao").Value = "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = snpWork("vlMovimento").Value
                    Else
                        If snpWork("inRetificacao").Value = "C" Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = snpWork("vlMovimento").Value
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = snpWork("vlMovimento").Value
                        End If
                    End If
                    ' The monthly and auxiliary values copy vlIntegral even for C and D rows. In
                    ' those cases they reflect whatever vlIntegral already held, not the row's
                    ' value.
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                    GoTo ProxMovVar
                End If
                ' A complementary calculation that asks for zeroing clears both the movement's
                ' verba and its origin verba. The row is not loaded.
                If GlcTipoCalculo = 10 AndAlso PZeraComplementar Then
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "N"
                    GoTo ProxMovVar
                End If
                ' Any movement of 1119, or of a process-36 verba, marks entry 1119 itself as not
                ' processed but still to be written to the record.
                If snpWork("cdVerba").Value = 1119 Or InStr(LocVerbasTipoProcesso(snpWork("cdVerba").Value), "36") > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).inGravaFicha.Value = "S"
                End If
                ' The reset below is bypassed only when the caller passes "S" and the entry is
                ' already flagged "S". In every other case the entry is prepared before the row is
                ' applied.
                If Not (PHabilitaProcesso = "S" And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = PHabilitaProcesso) Then
                    ' Não pode existir mais de um MovtoVariável no mesmo PeríodoApuração e Competência a menos que seja controlável
                    ' Este procedimento serve para que quando exista mais de um Movimento Variável se excluam todos menos o último
                    ' (Período: Rescisão & Competência: Rescisão)
                    If (PTipoCalculo = GlcTipoCalculo) And (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "V") And (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "S") And (PHabilitaProcesso = "N") Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = 0
                    Else
                        ' Otherwise, values that did not come from a variable movement and are not
                        ' zero are cleared before the movement is added. Entries already marked
                        ' "V" keep their totals so later rows add to them.
                        If Not (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "V" Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = 0
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = 0
                        End If
                    End If

                    '   Verificando se existe Faixa de Tempo, para trocar Valor Integral para Auxiliar
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdFaixaTempo > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = PHabilitaProcesso
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "F"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N"
                    End If
                End If

                ' "I" rows, and every row of verba 1025, replace the value instead of adding to
                ' it.
                If snpWork("inRetificacao").Value = "I" Or snpWork("cdVerba").Value = 1025 Then
                    ' A flag already at "I" here means an informed value is in place and the reset
                    ' above did not run, so this row is ignored.
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I" Then
                        GoTo ProxMovVar
                    End If
                    'GOP-138, Alterações no cálculo da rescisão para nao considerar verbas que nao sejam de saldo nas rescisões
                    If snpWork("cdVerba").Value <> 1168 And snpWork("cdVerba").Value <> 1169 And snpWork("cdVerba").Value <> 1262 And snpWork("cdVerba").Value <> 1263 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = 0
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = snpWork("vlMovimento").Value
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = snpWork("vlMovimento").Value
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = snpWork("vlMovimento").Value
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "V"
                Else
                    ' "C" rows accumulate into vlIntegralC. For example, two rows of 100 and 50
                    ' leave vlIntegralC at 150, with nothing cleared in between.
                    If snpWork("inRetificacao").Value = "C" Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC + snpWork("vlMovimento").Value
                        '  Coloca o Valor da Vantagem Pessoal se aquela deve ser automaticamente incluida na Folha de Pagto.
                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then
                            If PHabilitaProcesso <> "S" Then
                                locVlrVantagem_C = locVlrVantagem_C + snpWork("vlMovimento").Value
                            End If
                        End If
                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                            ' A fresh entry becomes "B" for habilitation zero or above, and "S"
                            ' for a negative habilitation.
                            If snpWork("sqHabilitacao").Value >= 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "B"
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "S"
                                ' 17/10/2012 - Substituido TipoVERBAFixa por Data Fixa
                                If LoccdVerbaBaseFerias > 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(LoccdVerbaBaseFerias).Apontador).inOpcoesVerba(7) = -1
                                End If
                            End If
                        End If
                    Else
                        ' "D" rows follow the same rules as "C" rows, using vlIntegralD and
                        ' locVlrVantagem_D, but they do not touch the vacation base verba.
                        If snpWork("inRetificacao").Value = "D" Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD + snpWork("vlMovimento").Value
                            '  Coloca o Valor da Vantagem Pessoal se aquela deve ser automaticamente incluida na Folha de Pagto.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then
                                If PHabilitaProcesso <> "S" Then
                                    locVlrVantagem_D = locVlrVantagem_D + snpWork("vlMovimento").Value
                                End If
                            End If
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                If snpWork("sqHabilitacao").Value >= 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "B"
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "S"
                                End If
                            End If
                        Else
                            If snpWork("inRetificacao").Value = "B" Then
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpReferencia.Value = "V" Then
                                    ' Value-type verbas with process type "45" hold clock hours,
                                    ' which are converted to decimal hours and truncated to two
                                    ' decimals.
                                    If InStr(LocVerbasTipoProcesso(snpWork("cdVerba").Value), "45") > 0 Then
                                        glcValorAux = TruncaDecimal(ConverteHoraRelogioDecimal(snpWork("vlMovimento").Value, "H", snpWork("cdVerba").Value), 2)
                                    Else
                                        glcValorAux = CDbl(snpWork("vlMovimento").Value)
                                    End If
                                    ' FS3210 - Quando Houver Formula FS, armazenar no Vlr Aux. o resultado da Pesquisa da Fórmula na Coluna Folha de Pagto.
                                    If InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").Value).ApontadorVerbaSequencia).dsFormula, "FS") > 0 Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = glcValorAux
                                        ' The parsing relies on a comma decimal separator. For
                                        ' example, 20312,05 gives "20312,05" with the comma at
                                        ' position 6, and Mid(…,1,1) yields structure 2.
                                        locEstrutura_Formula_FS = Val(Mid(Format6(glcValorAux, "00000.00", 0, 0), 1, InStr(Format6(glcValorAux, "00000.00", 0, 0), ",") - 5))
                                        ' When no structure digits are present, the employee's own
                                        ' salary structure is used. For example, 312,05 formats as
                                        ' "00312,05" and gives 0 here.
                                        If locEstrutura_Formula_FS = 0 Then
                                            locEstrutura_Formula_FS = sncFuncionario("cdEstruturaSalarial").Value
                                        End If
                                        ' Using the same 20312,05, Mid from position 2 for 5
                                        ' characters gives "0312,", and Val stops at the comma, so
                                        ' the content code is 312.
                                        glcForm_cdConteudoAtual = Val(Mid(Format6(glcValorAux, "0000.00", 0, 0), InStr(Format6(glcValorAux, "0000.00", 0, 0), ",") - 4, InStr(Format6(glcValorAux, "0000.00", 0, 0), ",") - 1))
                                        ' The digits after the comma become the reference month.
                                        ' In the example "05" gives 5.
                                        glcForm_inMesReferAtual = Val(Mid(Format6(glcValorAux, "0.00", 0, 0), InStr(Format6(glcValorAux, "0.00", 0, 0), ",") + 1))
                                        FormulaFaixaSalarial(snpWork("cdVerba").Value) ' Pesquisa Formula do Tipo FS
                                        glcValorAux = glcForm_ValorEtapa
                                        glcForm_ValorEtapa = 0
                                    End If
                                Else
                                    ' Hour-type verbas add the converted hours to the current
                                    ' integral total. They keep the clock form of that total in
                                    ' vlComplemento and vlAuxiliar.
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpReferencia.Value = "H" Then
                                        glcValorAux = ConverteHoraRelogioDecimal(snpWork("vlMovimento").Value, "H", snpWork("cdVerba").Value)
                                        glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral + glcValorAux
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value = ConverteHoraDecimalRelogio(glcValorAux1, "H", snpWork("cdVerba").Value)
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = CStr(ConverteHoraDecimalRelogio(glcValorAux1, "H", snpWork("cdVerba").Value))
                                        ' Only non-calendar verbas outside process type 43 are
                                        ' listed for the two-decimal truncation after the loop,
                                        ' and each code is listed once.
                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inVerbaCalendario = 0 And InStr(LocVerbasTipoProcesso(snpWork("cdVerba").Value), "43") <= 0 Then
                                            If InStr(locVerbasTemporaria, Format6(snpWork("cdVerba").Value, "0000", 0, 0)) = 0 Then
                                                locVerbasTemporaria = locVerbasTemporaria & "@" & Format6(snpWork("cdVerba").Value, "0000", 0, 0)
                                            End If
                                        End If
                                    Else
                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpReferencia.Value = "D" Then
                                            ' A complement that is not numeric is reset to "0,00"
                                            ' so the CDbl sum on the next line cannot fail.
                                            If Not IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value) Then
                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value = "0,00"
                                            End If
                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value = CStr(CDbl(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value) + snpWork("vlMovimento").Value)
                                            ' Tratamento para Verba Calendário
                                            ' Verifica quais as Verbas desta Faixa que são de Calendário e guarda somente os 
                                            ' minutos num Campo Auxiliar, pois o Calendário só trabalha em relógio.
                                            If InStr(LocVerbasTipoProcesso(snpWork("cdVerba").Value), "43") > 0 Then
                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = snpWork("vlMovimento").Value * glcHrsUnicoDiaEscala
                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inVerbaCalendario = True
                                                glcValorAux = 0
                                            Else
                                                ' Calendar verbas scale the movement by the hour
                                                ' factor that matches tpHoraCalendario 1 to 4: day
                                                ' or night, normal or excess.
                                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inVerbaCalendario = True Then
                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).tpHoraCalendario = 1 Then glcValorAux = snpWork("vlMovimento").Value * glcHrsUnicoDiaEscala
                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).tpHoraCalendario = 2 Then glcValorAux = snpWork("vlMovimento").Value * glcHrsUnicoNotEscala
                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).tpHoraCalendario = 3 Then glcValorAux = snpWork("vlMovimento").Value * glcHrsUnicoDiaExced
                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).tpHoraCalendario = 4 Then glcValorAux = snpWork("vlMovimento").Value * glcHrsUnicoNotExced
                                                Else
                                                    glcValorAux = snpWork("vlMovimento").Value
                                                End If
                                            End If
                                        Else
                                            glcValorAux = snpWork("vlMovimento").Value
                                        End If
                                    End If
                                End If
                                ' Quantities are cleared when the flag is anything other than "N"
                                ' or "S", and always for calendar verbas.
                                If (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value <> "N" And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value <> "S") Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inVerbaCalendario = True Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = 0
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = 0
                                End If
                                ' A "M" entry takes the row's amount as is. Any other entry adds
                                ' to its running total; for example, rows of 10 and 5 end at 15.
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "M" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = glcValorAux
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral += glcValorAux
                                End If
                                ' The auxiliary value is filled only if still zero. Hour verbas
                                ' store it in clock form.
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = 0 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpReferencia.Value = "H" Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = ConverteHoraDecimalRelogio(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral, "H", snpWork("cdVerba").Value)
                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral
                                    End If
                                End If
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "B"
                                End If
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "V"
                            End If
                        End If
                    End If
                End If

                ' vlMensal is zeroed for every applied row, whatever its inRetificacao.
                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = 0
                ' A processing flag of "R" is never overwritten here. In rescission with overdue
                ' vacation processing on, the flag is forced to "S"; otherwise it takes the
                ' caller's value.
                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value <> "R" Then
                    If (GlfProcessaFeriasVencidasResc And (GlcTipoCalculo = 3)) Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "S"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = PHabilitaProcesso
                    End If
                End If

                ' A positive month count on the row is stored as both value and quantity of verba
                ' 1363. This later causes verba 1364 to be zeroed after the loop.
                If Not IsNull(snpWork("nrMesesAcumulados").Value) Then
                    If Not Val(snpWork("nrMesesAcumulados").Value) <= 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).vlIntegral = snpWork("nrMesesAcumulados").Value
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).vlMensal = snpWork("nrMesesAcumulados").Value
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).qtIntegral = snpWork("nrMesesAcumulados").Value
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).QtMensal = snpWork("nrMesesAcumulados").Value
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).inHabilitadoProcesso.Value = "N"
                    End If
                End If
                ' Entries that have an origin and were loaded from a movement are always written
                ' to the financial record.
                If locVerbaOrigem > 0 Then
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "V" Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                    End If
                End If

                ' Projeto 735-Fase3: Movto do ValorComplemento
                If Not IsNull(snpWork("vlComplemento").Value) Then
                    ' The row's complement is kept in its own field, separate from the
                    ' vlComplemento built above.
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoMvtoVarImp = snpWork("vlComplemento").Value
                End If
                ' FimProjeto 735-Fase3

                '***********************************************************
                '*** Estas regras abaixo pertencem aos procedimentos para  *
                '*** transportar informações do ARRAY de Calculo dois para *
                '*** um mesmo local.                                       *
                '***********************************************************
                If locVerbaOrigem <> 0 Then
                    ' The mirroring is skipped only when the origin is both unprocessed ("N") and
                    ' a calendar verba.
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value <> "N" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaCalendario <> True Then
                        ' An "R" origin passes "R" to the current entry. An origin whose movement
                        ' flag is "S" passes its processing flag, record flag and quantities down
                        ' before the values are copied back up.
                        If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "R" Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "R"
                        Else
                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).QtMensal
                            End If
                        End If
                        ' Quantities and every value slot are then copied from the current entry
                        ' to the origin, overwriting what the origin held.
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).qtIntegral
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlAuxiliar
                        If locVerbaOrigem <> 1109 Then ' Jamais zerar o Destino do Saldo Salário
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplemento.Value
                            If locVerbaOrigem = 1119 Then
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = "S"
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inHabilitadoProcesso.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inGravaFicha.Value
                            End If
                        End If
                    End If
                End If
            End If
' Every skip above jumps here, so a skipped row only advances the recordset.
ProxMovVar:
            snpWork.MoveNext()
        Loop
        ' Closing here releases the recordset before the post-loop adjustments, none of which read
        ' it.
        snpWork.Close()
        '07/05/2013 - Desvio de milésimos na ficha financeira
        Dim arrayVerbasTemp() As String
        Dim m As Short
        ' The list starts with "@", so element 0 is empty and the loop starts at 1. For
        ' "@1025@1030", the upper bound is 2 and both verbas are truncated.
        arrayVerbasTemp = Split6(locVerbasTemporaria, "@", -1, CompareMethod.Binary)
        m = UBound6(arrayVerbasTemp, 1)
        x = 1
        While x <= m
            ' Only the integral value is truncated, which removes the thousandths left by summing
            ' converted hour values.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbasTemp(x)).Apontador).vlIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbasTemp(x)).Apontador).vlIntegral, 2)
            x += 1
        End While
        ' Fim - Desvio de milésimos na ficha financeira
        If sAtualizaTransitaRescisaoRotCalcCompet Then
            'Rotina de InsereMovTemporário para o Vale_Transporte devido a regra de Desconto Rescisão do transporte não ser CheckList.
            '14/10/2013
            Call TransitaAdtoFolha(glcDataCalculo, glcDataCalculo)
        End If
        '   Caso tenha existido Movimento Variável da Verba Mensalista de Adiantamento 13o Salário Então
        '   Esta parcela será zerada, Adiantamento 13o Integral será sempre o Saldo (1010) e não mais Complemento.
        '   Voltara a ser normal caso seja utilizado de Adiantamento 13o Parcelado.
        If arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).vlMensal > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1364).Apontador).inHabilitadoProcesso.Value = "N"
        End If
    End Sub

End Module
