' Runs the pre-checks that must pass before a payroll calculation for the month in glcDataCalculo
' can go ahead. Each check queries the company database, writes a readable line to output file
' number 1 for every inconsistency it finds, and sets the shared glcAbortaCalculo flag so the
' caller can refuse to calculate. Most checks only record the problem and carry on, so one run
' reports as many faults as possible. A failed query returns at once, usually with the flag set.
' The employees in scope come from the temporary table named in LocNomeTabelaValida, which must be
' filled before this runs, and file 1 must already be open for writing.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports GARMETIX.eSocial.eSocialFila
Imports System.Data.SqlClient

Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados.SQLServer

Imports GP.Comum.Servicos.CalculoFolha
Imports GP.Dominio.Tabelas
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

#Region "Critica"
    ''' <summary>
    ''' Checks are grouped by GlcTipoCalculo and GlcOpcaoCalculo, so the same call checks different
    ''' things for different calculation kinds. PForm is read only for its Caption, which decides
    ''' whether the verba-link checks run. The method returns nothing; its result is the lines
    ''' written to file 1, glcAbortaCalculo, and locDeducaoIRRF65Anos, which is filled when the IR
    ''' table is found.
    ''' </summary>
    Public Sub CriticasIniciais(ByVal PForm As VBLibrary.VB6Form)
        Dim sqlSubFolha As String
        Dim locrs As VBLibrary.DAORecordset
        Dim locrsVerbas As VBLibrary.DAORecordset
        Dim locrsFormula As VBLibrary.DAORecordset
        Dim loc As String

        ' Only indices 1 to 3 are filled, with verba codes in the pension check further down;
        ' index 0 is never read.
        Dim dtInicioPensaoCLT(3) As Short
        Dim locDtFimAfastamento As Date

        ' Every derived date below counts from glcDataCalculo. The "month" windows used in the
        ' queries therefore match a calendar month only when the calculation date is the 1st.
        Dim DatadoCalculoDefValido As Date = glcDataCalculo
        Dim DatadoprimeiroDiaMesSeguinte As Date = DatadoCalculoDefValido.AddMonths(1)
        Dim DatadoprimeiroDiaMesAnterior As Date = DatadoCalculoDefValido.AddMonths(-1)
        ' Going one month forward and one day back gives the month's last day. From the 1st of a
        ' 30-day month, the next-month date is the 1st of the following month and this value is
        ' day 30.
        Dim DataUltimoDiadoMesdoCalculo As Date = DatadoprimeiroDiaMesSeguinte.AddDays(-1)

        ' Both dates are turned into strings once so that the many concatenated WHERE clauses
        ' below share the same literal form.
        Dim StDatadoCalculoDefValido As String = DatadoCalculoDefValido.ToSqlComAspas()
        Dim StDataUltimoDiadoMesdoCalculo As String = DataUltimoDiadoMesdoCalculo.ToSqlComAspas()

        Try

            'Verifica se o Calculo está sendo executado/Habilitado no período de movimento

            '#124** Crítica da data de movimento **#
            If GlcTipoCalculo < 9 Then
                ' This check runs only for calculation types below 9. glbParametro is cleared
                ' first because it is the text printed when VerificaCalculoFechado reports a
                ' closed calculation, and a value left over from earlier code would otherwise be
                ' printed.
                If modGPLIB.VerificaDataMovimentoFolha(DatadoCalculoDefValido, DataUltimoDiadoMesdoCalculo) Then
                    glbParametro = ""
                    If modGPLIB.VerificaCalculoFechado(0, 9) Then
                        glcAbortaCalculo = True
                        VB6FileMethods.FilePrintLine6(1, glbParametro)
                    End If
                End If
            End If

            '*** Implementação Imediata - eSocial Fase 1

            'Verifica se os dados obrigatórios do eSocial foram informados
            If modeSocial.funHabilitaeSocial("frmCalculo", False) Then
                'Localiza inconsistências com as informações cadastrais ao eSocial
                'ou configuração das verbas x-esocial.
                For Each loc In eSocial_validacoesCalculoFolha()
                    ' Each string returned by the eSocial validation is written as its own line.
                    ' This block never sets glcAbortaCalculo, so eSocial findings are reported but
                    ' do not stop the run on their own.
                    Call VB6FileMethods.FilePrintLine6(1, loc)  'Imprime resultado da crítica
                Next

            End If

            '*** Verificar Vales Transportes
            If GlcTipoCalculo = 1 Or GlcTipoCalculo > 8 Then

                ' Finds in-scope contracts marked as transport-voucher users, not dismissed in the
                ' month and with no voucher computed. Only when at least one exists does the code
                ' look for any transport movement whose discount date is the calculation date.
                sqlSubFolha = String.Format("Select cdMatricula, sqContrato From {0}", LocNomeTabelaValida)
                sqlSubFolha = sqlSubFolha & " Where TemUsuarioValeTransp = 1 and TemDemitidoNoMes = 0 and TemValeTransp = 0"
                ' When no recordset argument is passed, the helper leaves its result in
                ' glbSnapShot, which the next lines read.
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma) Then
                    glcAbortaCalculo = True
                    Exit Sub
                Else
                    If Not glbSnapShot.EOF Then
                        ' The shared glbSnapShot has to be closed here because the second query
                        ' writes its result into the same object.
                        glbSnapShot.Close()
                        sqlSubFolha = "select TOP 1 DtRefPeriodo" & _
                               " FROM MovimentoTransporte" & _
                               " WHERE DtRefDesconto = " & StDatadoCalculoDefValido
                        If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  snpReadOnly, glbPlataforma) Then
                            Exit Sub
                        Else
                            ' AndAlso makes sure the user is asked only when no transport movement
                            ' exists. Answering No leaves the run going with no message written to
                            ' the file.
                            If glbSnapShot.EOF AndAlso
                                supFMsgBox("Falta cálculo de Vale Transporte. Deseja cancelar?", vbQuestion + vbYesNo, 0) = vbYes Then

                                glcAbortaCalculo = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' This closes whichever result glbSnapShot holds at this point: the first query's
                ' result when it was empty, otherwise the movement query's result.
                glbSnapShot.Close()
            End If

            'Verifica se tem Tabela do IR para Deduções de menores de 65 anos cadastradas
            sqlSubFolha = "SELECT TOP 1 VDeducaoEstatutario65 FROM IR WITH (NOLOCK) WHERE DtReferencia = " & StDatadoCalculoDefValido
            ' The IR table must exist for the exact calculation date. A missing row aborts the
            ' run. A found row also supplies the deduction value kept in locDeducaoIRRF65Anos.
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            Else
                If locrs.EOF Then
                    glcAbortaCalculo = True
                    VB6FileMethods.FilePrintLine6(1, String.Format("Falta Cadastrar Tabela do IR de {0:MM/yyyy}", DatadoCalculoDefValido))
                Else
                    locDeducaoIRRF65Anos = locrs("VDeducaoEstatutario65").Value
                End If
            End If
            locrs.Close()

            'Verifica se tem Tabelas IR e INSS para o mês anterior e o posterior
            Call TestaExistenciaTabela(tabela:="IR", mes:=DatadoprimeiroDiaMesAnterior)
            Call TestaExistenciaTabela(tabela:="IR", mes:=DatadoprimeiroDiaMesSeguinte)
            Call TestaExistenciaTabela(tabela:="INSS", mes:=DatadoCalculoDefValido)
            Call TestaExistenciaTabela(tabela:="INSS", mes:=DatadoprimeiroDiaMesAnterior)
            Call TestaExistenciaTabela(tabela:="INSS", mes:=DatadoprimeiroDiaMesSeguinte)

            '*** Verificar Adiantamento de 13° Salário
            If GlcTipoCalculo = 8 Then
                ' For calculation type 8, at least one type-8 variable movement must exist for the
                ' current habilitation and competence. Its verba must be either the one found
                ' through arrayVerbaApontador(1119).Apontador in arrayVerbaFicha, or a verba
                ' linked to process type 36.
                sqlSubFolha = "SELECT TOP 1 1 FROM MovimentoVariavel WITH (NOLOCK) "
                sqlSubFolha = sqlSubFolha & " WHERE MovimentoVariavel.TpCalculo = 8"
                sqlSubFolha = sqlSubFolha & "   AND MovimentoVariavel.sqHabilitacao = " & glcSqHabilitacao
                sqlSubFolha = sqlSubFolha & "   AND (MovimentoVariavel.cdVerba = " & arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).cdVerba
                sqlSubFolha = sqlSubFolha & "   OR MovimentoVariavel.cdVerba in (Select cdVerba from VerbaTipoProcesso"
                sqlSubFolha = sqlSubFolha & " where cdTipoProcesso = 36)) "
                sqlSubFolha = sqlSubFolha & "   AND MovimentoVariavel.dtCompetencia = " & StDatadoCalculoDefValido
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma, snpWorkCalculo) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                ' An empty result means no advance movement was entered. The run is flagged to
                ' abort, but the remaining checks still run.
                If snpWorkCalculo.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Falta Informar Movimento de Adiantamento")
                    glcAbortaCalculo = True
                End If
                snpWorkCalculo.Close()
            End If

            '*** Verificar se ano da Folha = Ano das Datas Limites para Pagto
            If GlcTipoCalculo = 9 AndAlso (Year(snpInstalacaoGeral("DtLimite13sAdto").Value) <> Year(glcDataCalculo) Or
                Year(snpInstalacaoGeral("DtLimite13sAnual").Value) <> Year(glcDataCalculo)) AndAlso
                GlcTipoCalculo = 9 Then

                VB6FileMethods.FilePrintLine6(1, "As Datas para Pagto do 13º Salário não estão cfe. Ano da Folha")
                glcAbortaCalculo = True
            End If

            '*** Verificar Indicadores Econômicos com Cotação definida para o mês
            sqlSubFolha = "Select IndicadorEconomico.CdIndicador , BaseFormula.CdFormula from BaseFormula WITH(NOLOCK), IndicadorEconomico WITH(NOLOCK) "
            sqlSubFolha = sqlSubFolha & " Where BaseFormula.TpLancamento = 'IE'"
            sqlSubFolha = sqlSubFolha & "   and IndicadorEconomico.TpIndicador = 'M'"
            sqlSubFolha = sqlSubFolha & "   and IndicadorEconomico.CdIndicador <> 901"
            sqlSubFolha = sqlSubFolha & "   and IndicadorEconomico.CdIndicador = BaseFormula.CdConteudo"
            sqlSubFolha = sqlSubFolha & "   and not exists(select vlCotacao from Cotacao where Cotacao.CdIndicador = IndicadorEconomico.CdIndicador "
            sqlSubFolha = sqlSubFolha & "   and Cotacao.DtCotacao = " & StDatadoCalculoDefValido & ")"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            End If

            Do While Not locrs.EOF
                VB6FileMethods.FilePrintLine6(1, "Indicador Econômico => " & locrs("cdIndicador").Value & " sem Cotação p/ o Mês de Cálculo (Fórmula = " & locrs("CdFormula").Value & ")")
                glcAbortaCalculo = True
                locrs.MoveNext()
            Loop
            locrs.Close()


            '*** Verificar afastamentos sobrepostos no mês
            sqlSubFolha = "SELECT * FROM HistoricoAfastamento HA WITH (NOLOCK) "
            sqlSubFolha = sqlSubFolha & " WHERE EXISTS (SELECT cdMatricula From " & LocNomeTabelaValida & " TabelaTemp"
            sqlSubFolha = sqlSubFolha & " Where TabelaTemp.cdMatricula = HA.cdMatricula"
            sqlSubFolha = sqlSubFolha & " And TabelaTemp.sqContrato = HA.sqContrato)"
            sqlSubFolha = sqlSubFolha & " AND ((HA.DtInicioAfastamento"
            sqlSubFolha = sqlSubFolha & "       Between " & StDatadoCalculoDefValido
            sqlSubFolha = sqlSubFolha & "       and " & StDataUltimoDiadoMesdoCalculo & ") "
            sqlSubFolha = sqlSubFolha & " or (HA.DtFimAfastamento "
            sqlSubFolha = sqlSubFolha & "     Between " & StDatadoCalculoDefValido
            sqlSubFolha = sqlSubFolha & "     and " & StDataUltimoDiadoMesdoCalculo & ") "
            sqlSubFolha = sqlSubFolha & " or (HA.DtFimAfastamento is null "
            sqlSubFolha = sqlSubFolha & " and HA.DtInicioAfastamento <= " & StDataUltimoDiadoMesdoCalculo & ") "
            sqlSubFolha = sqlSubFolha & " or (HA.DtFimAfastamento > " & StDatadoCalculoDefValido
            sqlSubFolha = sqlSubFolha & " and HA.DtInicioAfastamento <= " & StDataUltimoDiadoMesdoCalculo & "))"
            sqlSubFolha = sqlSubFolha & " and CdMotivoAfastamento <> 0"

            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            End If

            Do While Not locrs.EOF
                ' The leave's start is clamped to the month's first day. A leave begun in the
                ' previous month is therefore compared only over the part that falls in this
                ' month.
                Dim locDtInicio As String = CDate(If(locrs("dtInicioAfastamento").Value < DatadoCalculoDefValido, DatadoCalculoDefValido,
                                                     locrs("dtInicioAfastamento").Value)).ToSqlComAspas()

                '#207** Dia do Fim do Afastamento **#
                locDtFimAfastamento = CDate(If(VB6Methods.IsDate6(locrs("dtFimAfastamento").Value), locrs("dtFimAfastamento").Value, DatadoprimeiroDiaMesSeguinte))
                locDtFimAfastamento = If(locDtFimAfastamento > DataUltimoDiadoMesdoCalculo, DataUltimoDiadoMesdoCalculo, locDtFimAfastamento)
                Dim locDtFim As String = locDtFimAfastamento.ToSqlComAspas()

                ' Second pass, per leave: searches the same matrícula and contract for any other
                ' leave with a non-zero motive that overlaps the clipped window from locDtInicio
                ' to locDtFim, using the same four overlap shapes as the first query.
                sqlSubFolha = "SELECT * FROM HistoricoAfastamento WITH (NOLOCK) "
                sqlSubFolha = sqlSubFolha & " where HistoricoAfastamento.cdMatricula = " & locrs("cdMatricula").Value
                sqlSubFolha = sqlSubFolha & " and HistoricoAfastamento.sqContrato = " & locrs("Sqcontrato").Value
                sqlSubFolha = sqlSubFolha & " and ((HistoricoAfastamento.DtInicioAfastamento "
                sqlSubFolha = sqlSubFolha & "       Between " & locDtInicio
                sqlSubFolha = sqlSubFolha & " and " & locDtFim & ")"
                sqlSubFolha = sqlSubFolha & " Or (HistoricoAfastamento.DtFimAfastamento "
                sqlSubFolha = sqlSubFolha & "       Between " & locDtInicio
                sqlSubFolha = sqlSubFolha & " and " & locDtFim & ")"
                sqlSubFolha = sqlSubFolha & " Or (HistoricoAfastamento.DtFimAfastamento Is null "
                sqlSubFolha = sqlSubFolha & " And HistoricoAfastamento.DtInicioAfastamento <= " & locDtInicio & ") "
                sqlSubFolha = sqlSubFolha & " Or (HistoricoAfastamento.DtFimAfastamento >  " & locDtInicio
                sqlSubFolha = sqlSubFolha & " And HistoricoAfastamento.DtInicioAfastamento <= " & locDtFim & "))"
                ' The leave being tested is excluded by its original start date, so it never
                ' matches itself. Any other leave with the same start date is excluded too.
                sqlSubFolha = sqlSubFolha & " And HistoricoAfastamento.DtInicioAfastamento <> " & CDate(locrs("dtInicioAfastamento").Value).ToSqlComAspas()
                sqlSubFolha = sqlSubFolha & " And CdMotivoAfastamento <> 0"
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma, snpWk) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                ' The first overlap found prints one message and leaves the outer loop through
                ' Exit Do, so at most one overlapping pair is reported per run.
                If Not snpWk.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Mat." & VB6Methods.Format6(locrs("cdMatricula").Value, "00000-0", 0, 0) & "/" & _
                              VB6Methods.Format6(locrs("Sqcontrato").Value, "00", 0, 0) & "-Afast. iniciado " & _
                              VB6Methods.Format6(snpWk("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ", sobrepoe o afast. iniciado " & _
                              VB6Methods.Format6(locrs("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ".")
                    glcAbortaCalculo = True
                    ' snpWk is closed on both branches because Exit Do skips the close on the line
                    ' after this block.
                    snpWk.Close()
                    Exit Do
                End If
                snpWk.Close()
                locrs.MoveNext()
            Loop
            locrs.Close()

            '*** Verificar Co-Relação de Motivos de Afastamentos X Cadastro do Motivo
            sqlSubFolha = "Select MotivoAfastamento.cdAfastamento,MotivoAfastamento.dsAfastamento from MotivoAfastamento With (NOLOCK) ,MotivoAfastamentoIntervalo With(NOLOCK) " & _
                          " WHERE MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento" & _
                          " And cdVerbaHorasDia = 0"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            End If

            Do While Not locrs.EOF
                VB6FileMethods.FilePrintLine6(1, "Falta Verba Calendário para Afastamento => " & locrs("cdAfastamento").Value & "-" & locrs("dsAfastamento").Value)
                glcAbortaCalculo = True
                locrs.MoveNext()
            Loop
            locrs.Close()

            '*** Verificar Co-Relação de Faltas X Cadastro da Verba
            sqlSubFolha = "Select * from Ausencia With (NOLOCK) where cdVerbaHorasDia = 0"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            End If

            Do While Not locrs.EOF
                VB6FileMethods.FilePrintLine6(1, "Falta Verba Calendário para Falta => " & locrs("cdAusencia").Value & "-" & locrs("DsAusencia").Value)
                glcAbortaCalculo = True
                locrs.MoveNext()
            Loop
            locrs.Close()


            'Analisar Implicações: alterado para que sejam analisados todos os funcionários
            sqlSubFolha = "Select cdMatricula, sqContrato, cdEscalaTrabalho, cdFilial from Funcionario With (NOLOCK) "
            sqlSubFolha = sqlSubFolha & " where exists (Select cdMatricula from  " & LocNomeTabelaValida & " TabelaTemp"
            sqlSubFolha = sqlSubFolha & " where  TabelaTemp.cdMatricula = Funcionario.cdMatricula"
            sqlSubFolha = sqlSubFolha & "   And  TabelaTemp.sqContrato = Funcionario.sqContrato)"
            sqlSubFolha = sqlSubFolha & "   And (cdEscalaTrabalho = 0 Or cdFilial = 0)"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            End If

            Do While Not locrs.EOF
                If locrs("cdEscalaTrabalho").Value = 0 Then
                    VB6FileMethods.FilePrintLine6(1, "Funcionário sem Escala de Trabalho => " & VB6Methods.Format6(locrs("cdMatricula").Value, "######-#", 0, 0) & "/" & locrs("Sqcontrato").Value)
                    glcAbortaCalculo = True
                End If

                If locrs("cdFilial").Value = 0 Then
                    VB6FileMethods.FilePrintLine6(1, "Funcionário sem Filial => " & VB6Methods.Format6(locrs("cdMatricula").Value, "######-#", 0, 0) & "/" & locrs("Sqcontrato").Value)
                    glcAbortaCalculo = True
                End If

                locrs.MoveNext()
            Loop
            locrs.Close()


            '*** Verificar Critica nas Ferias de Dezembro para o Dec
            sqlSubFolha = "Select * from InstalacaoFerias With(NOLOCK) "
            sqlSubFolha = sqlSubFolha & " where cdTipoMediaPerFechado > 2"
            sqlSubFolha = sqlSubFolha & " Or cdTipoMediaPerAberto > 2"
            sqlSubFolha = sqlSubFolha & " And cdTipoFerias In (Select cdTipoFerias from Funcionario With(NOLOCK) "
            sqlSubFolha = sqlSubFolha & " where dtRescisao Is null)"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrs) Then
                glcAbortaCalculo = True
                Exit Sub
            Else
                ' The header is printed once, before the loop, and only when at least one row came
                ' back.
                If Not locrs.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "                ****Tipo de Média Inválido para Férias****")
                End If
            End If

            Do While Not locrs.EOF
                VB6FileMethods.FilePrintLine6(1, "Tipo de Férias: " & locrs("cdTipoFerias").Value)
                ' BuscaDescricao looks up dsTipoMedia in TipoMedia by the code held in
                ' cdTipoMedia. The same lookup is repeated for the open-period code on the next
                ' line.
                VB6FileMethods.FilePrintLine6(1, "              Média Período Fechado: " & locrs("cdTipoMediaPerFechado").Value & "-" & BuscaDescricao("TipoMedia", locrs("cdTipoMediaPerFechado").Value, "cdTipoMedia", "dsTipoMedia", ""))

                VB6FileMethods.FilePrintLine6(1, "              Média Período Aberto : " & locrs("cdTipoMediaPerAberto").Value & "-" & BuscaDescricao("TipoMedia", locrs("cdTipoMediaPerAberto").Value, "cdTipoMedia", "dsTipoMedia", ""))
                locrs.MoveNext()
            Loop
            locrs.Close()

            '*** Verificar cálculo de Pensão de Mãe Solteira

            If snpInstalacaoGeral("inPensaoCLT").Value Then
                '*** Verificar critica de existência de verba de pensão.
                dtInicioPensaoCLT(1) = 3272
                ' The three values set here are verba codes, not dates. Each one drives one pass
                ' of the loop below.
                dtInicioPensaoCLT(2) = 3273
                dtInicioPensaoCLT(3) = 3274

                For x = 1 To 3
                    sqlSubFolha = "Select * from BaseFormula WITH(NOLOCK) ,Verba WITH(NOLOCK) "
                    sqlSubFolha = sqlSubFolha & " where Verba.cdFormula = BaseFormula.cdFormula"
                    sqlSubFolha = sqlSubFolha & " and   Verba.cdVerba = " & dtInicioPensaoCLT(x)

                    ' For each verba, selects the lines of its formula whose content verba has a
                    ' formula containing a '*' operation line. An empty result means the incidence
                    ' has no pension verbas configured, and the run is flagged to abort.
                    sqlSubFolha = "Select * from BaseFormula as W1 WITH(NOLOCK),Verba WITH(NOLOCK) "
                    sqlSubFolha = sqlSubFolha & " Where Verba.cdFormula = W1.cdFormula"
                    sqlSubFolha = sqlSubFolha & " and   Verba.cdVerba = " & dtInicioPensaoCLT(x)
                    sqlSubFolha = sqlSubFolha & " and exists(Select * from BaseFormula as W2 WITH(NOLOCK),Verba WITH(NOLOCK) "
                    sqlSubFolha = sqlSubFolha & " Where Verba.cdFormula = W2.cdFormula"
                    sqlSubFolha = sqlSubFolha & " and   Verba.cdVerba = W1.cdConteudo"
                    sqlSubFolha = sqlSubFolha & " and   W2.tpOperacao = '*')"
                    If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              snpReadOnly, glbPlataforma, locrs) Then
                        glcAbortaCalculo = True
                        Exit Sub
                    End If

                    If locrs.EOF Then
                        VB6FileMethods.FilePrintLine6(1, "Falta informar as verbas de pensão na incidência " & dtInicioPensaoCLT(x))
                        glcAbortaCalculo = True
                    End If

                    Do While Not locrs.EOF
                        ' For each pension verba found, loads the lines of its own formula. The
                        ' inner loop then checks, for the verba named in each of those lines,
                        ' whether that verba's formula has a 'CD' line.
                        sqlSubFolha = "Select * from BaseFormula WITH(NOLOCK), Verba WITH(NOLOCK) "
                        sqlSubFolha = sqlSubFolha & " where Verba.cdFormula = BaseFormula.cdFormula"
                        sqlSubFolha = sqlSubFolha & " and   Verba.cdVerba = " & locrs("CdConteudo").Value
                        If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  snpReadOnly, glbPlataforma, snpWork1) Then
                            glcAbortaCalculo = True
                            Exit Sub
                        End If

                        ' glbParametro is reused here as a Boolean "found" flag. It starts False
                        ' and becomes True as soon as any inner query returns a 'CD' line. If it
                        ' stays False, four explanatory lines are printed and the abort is
                        ' flagged.
                        glbParametro = False
                        Do While Not snpWork1.EOF
                            sqlSubFolha = "Select * from BaseFormula WITH(NOLOCK),Verba WITH(NOLOCK) "
                            sqlSubFolha = sqlSubFolha & " Where Verba.cdFormula = BaseFormula.cdFormula"
                            sqlSubFolha = sqlSubFolha & " and   Verba.cdVerba = " & snpWork1("CdConteudo").Value
                            sqlSubFolha = sqlSubFolha & "  and   BaseFormula.tpLancamento = 'CD'"
                            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                      snpReadOnly, glbPlataforma) Then
                                glcAbortaCalculo = True
                                Exit Sub
                            End If
                            If Not glbSnapShot.EOF Then
                                glbParametro = True
                            End If
                            ' The shared glbSnapShot is closed on every iteration because each
                            ' inner query reuses it.
                            glbSnapShot.Close()
                            snpWork1.MoveNext()
                        Loop
                        snpWork1.Close()

                        If Not CBool(glbParametro) Then
                            VB6FileMethods.FilePrintLine6(1, "A verba de pensão => " & locrs("CdConteudo").Value & " da incidência " & dtInicioPensaoCLT(x))
                            VB6FileMethods.FilePrintLine6(1, "     deve ter em sua fórmula o lançamento 'CD - Casas Decimais'")
                            VB6FileMethods.FilePrintLine6(1, "     Cálculo da pensão regra CLT")
                            VB6FileMethods.FilePrintLine6(1, "     Verificar modelo da Fórmula 1335")
                            glcAbortaCalculo = True
                        End If
                        locrs.MoveNext()
                    Loop
                    locrs.Close()

                Next x
            End If

            '*** Verificar cálculo Diferença de Encargos - Conselho
            If GlcOpcaoCalculo = 5 Then
                ' Only for option 5. Any difference-of-charges row with destination verba 0 means
                ' the configuration is incomplete, and the run is flagged to abort.
                sqlSubFolha = "Select * from VerbasDiferencaEncargos WITH(NOLOCK) "
                sqlSubFolha = sqlSubFolha & " where cdVerbaDestino = 0"
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma, locrs) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                If Not locrs.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Falta informar as verbas na Funcionalidade:                 ")
                    VB6FileMethods.FilePrintLine6(1, "   Módulo Parametrizações/Verbas e Fórmulas/                ")
                    VB6FileMethods.FilePrintLine6(1, "   Verbas-Fórmulas/Verbas Diferença Encargos Complementar   ")
                    glcAbortaCalculo = True
                End If
                locrs.Close()
            End If

            ' The verba-link checks are skipped only when both hold: the form caption contains
            ' "Férias" and the calculation type is 9.
            If Not (InStr(PForm.Caption, "Férias") > 0 And GlcTipoCalculo = 9) _
               Then

                '***Verificar Críticas nos Vínculos
                Call CriticasVerbasVinculo()
            End If

            '*** Percorremos apenas os fundos autorizados pela receita
            sqlSubFolha = " Select GRPMVerbas.*,CD_VERBA_CONSUP_FOLFER,CD_VERBA_CONSUP_13S,CD_VERBA_CONSUP_FOLFER_PARAM_2,CD_VERBA_CONSUP_13S_PARAM_2,cdVerbaBaseEmpFolFer,cdVerbaBaseEmp13Slr"
            sqlSubFolha = sqlSubFolha & " from GRPMVerbas WITH(NOLOCK) "
            sqlSubFolha = sqlSubFolha & " inner join TipoFundoPrevidencia WITH(NOLOCK) on TipoFundoPrevidencia.cdFundoPrevidencia = GRPMVerbas.cdFundo"
            sqlSubFolha = sqlSubFolha & " Where cdTipo in (" & eTipoGrpmVerbas.FundoPrevidencia & "," & eTipoGrpmVerbas.PlanoSaude & ")"
            If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      snpReadOnly, glbPlataforma, locrsVerbas) Then
                Exit Sub
            End If

            Do While Not locrsVerbas.EOF
                If locrsVerbas("cdTipo").Value = eTipoGrpmVerbas.FundoPrevidencia Then

                    '*** Verificar se a fórmula da verba possui parametrização de complemento
                    sqlSubFolha = "SELECT nrEtapaComplemento FROM Formula WITH(NOLOCK) "
                    ' An empty result (no formula for the verba) is not reported; only an
                    ' nrEtapaComplemento of -1 is treated as a missing complement setting.
                    sqlSubFolha = sqlSubFolha & " WHERE cdformula = (SELECT cdformula FROM VERBA WHERE CdVerba = " & locrsVerbas("cdVerba").Value & " )"
                    If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              snpReadOnly, glbPlataforma, snpWorkCalculo) Then
                        glcAbortaCalculo = True
                        Exit Sub
                    End If

                    If Not snpWorkCalculo.EOF Then
                        If snpWorkCalculo("nrEtapaComplemento").Value = -1 Then
                            VB6FileMethods.FilePrintLine6(1, " ")
                            VB6FileMethods.FilePrintLine6(1, " A fórmula da verba " & locrsVerbas("cdVerba").Value & " não possui a parametrização de complemento em nenhuma de ")
                            VB6FileMethods.FilePrintLine6(1, " suas parcelas. Percentual para o Rateio do Fundo de Previdência (" & locrsVerbas("cdFundo").Value & ").")
                            glcAbortaCalculo = True
                            ' This check stops the whole method at once. The outer recordset is
                            ' closed here because Exit Sub skips the close after the loop.
                            locrsVerbas.Close()
                            Exit Sub
                        End If
                    End If

                Else

                    ' Only Vantagem and Decimo_Terceiro verbas are checked. Each has two
                    ' supplementary verba columns, and a value of 0 or less means the column is
                    ' unset and is skipped.
                    Select Case locrsVerbas("cdTipoVerba").Value
                        Case eTipoVerba.Vantagem

                            If locrsVerbas("CD_VERBA_CONSUP_FOLFER").Value > 0 Then
                                ' Each invalid supplementary verba gets its own report from
                                ' CriticarVerbaSuplementar and flags the abort. Checking goes on,
                                ' so both columns of a row can be reported.
                                If Not ConteudoDaVerbaPrevSupEhValido(locrsVerbas("CD_VERBA_CONSUP_FOLFER").Value) Then
                                    CriticarVerbaSuplementar(locrsVerbas("CD_VERBA_CONSUP_FOLFER").Value, eTipoVerba.Vantagem)
                                    glcAbortaCalculo = True
                                End If
                            End If

                            If locrsVerbas("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value > 0 Then
                                If Not ConteudoDaVerbaPrevSupEhValido(locrsVerbas("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value) Then
                                    CriticarVerbaSuplementar(locrsVerbas("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value, eTipoVerba.Vantagem)
                                    glcAbortaCalculo = True
                                End If
                            End If

                        Case eTipoVerba.Decimo_Terceiro

                            If locrsVerbas("CD_VERBA_CONSUP_13S").Value > 0 Then

                                If Not ConteudoDaVerbaPrevSupEhValido(locrsVerbas("CD_VERBA_CONSUP_13S").Value) Then
                                    CriticarVerbaSuplementar(locrsVerbas("CD_VERBA_CONSUP_13S").Value, eTipoVerba.Decimo_Terceiro)
                                    glcAbortaCalculo = True
                                End If

                            End If

                            If locrsVerbas("CD_VERBA_CONSUP_13S_PARAM_2").Value > 0 Then
                                If Not ConteudoDaVerbaPrevSupEhValido(locrsVerbas("CD_VERBA_CONSUP_13S_PARAM_2").Value) Then
                                    CriticarVerbaSuplementar(locrsVerbas("CD_VERBA_CONSUP_13S_PARAM_2").Value, eTipoVerba.Decimo_Terceiro)
                                    glcAbortaCalculo = True
                                End If
                            End If

                    End Select

                End If
                locrsVerbas.MoveNext()
            Loop
            locrsVerbas.Close()

            '*** Verificar se tem Rescisão Complementar em Outro Mês
            If GlcTipoCalculo = 1 Then
                ' For type 1, lists in-scope contracts with a complementary termination in the
                ' calculation's year and month. A header is printed when any exist, then one line
                ' per contract. This block never sets glcAbortaCalculo.
                sqlSubFolha = "Select cdMatricula,sqContrato from " & LocNomeTabelaValida
                sqlSubFolha = sqlSubFolha & " where exists(Select cdMatricula, sqContrato from HISTORICO_RESCISAO_COMP WITH(NOLOCK) "
                sqlSubFolha = sqlSubFolha & " where HISTORICO_RESCISAO_COMP.cd_Matricula = " & LocNomeTabelaValida & ".cdMatricula"
                sqlSubFolha = sqlSubFolha & " and HISTORICO_RESCISAO_COMP.sq_Contrato = " & LocNomeTabelaValida & ".sqContrato"
                sqlSubFolha = sqlSubFolha & " and NR_ANO_COMPETENCIA = " & Year(glcDataCalculo)
                sqlSubFolha = sqlSubFolha & " and NR_MES_COMPETENCIA = " & Month(glcDataCalculo) & ")"
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Existe Cálculo de Rescisão Complementar, cálculo não realizado. ")
                    VB6FileMethods.FilePrintLine6(1, "Matrícula/Contrato: ")
                End If
                Do While Not glbSnapShot.EOF
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Format6(glbSnapShot("cdMatricula").Value, "######-#", 0, 0) & "/" & glbSnapShot("Sqcontrato").Value)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If

            '*** Verificar se tem Rescisão Complementar sem Ficha Financeira do mês anterior
            If GlcTipoCalculo = 9 Then
                ' For type 9, lists contracts with a complementary termination in the month and no
                ' type-2 FichaFinanceira on the calculation date. The date is written as a
                ' #mm/dd/yyyy# literal.
                sqlSubFolha = "Select cdMatricula,sqContrato from " & LocNomeTabelaValida
                sqlSubFolha = sqlSubFolha & " where exists(Select cdMatricula, sqContrato from HISTORICO_RESCISAO_COMP "
                sqlSubFolha = sqlSubFolha & " where HISTORICO_RESCISAO_COMP.cd_Matricula = " & LocNomeTabelaValida & ".cdMatricula"
                sqlSubFolha = sqlSubFolha & " and HISTORICO_RESCISAO_COMP.sq_Contrato = " & LocNomeTabelaValida & ".sqContrato"
                sqlSubFolha = sqlSubFolha & " and NR_ANO_COMPETENCIA = " & Year(glcDataCalculo)
                sqlSubFolha = sqlSubFolha & " and NR_MES_COMPETENCIA = " & Month(glcDataCalculo) & ")"
                sqlSubFolha = sqlSubFolha & " and not exists(Select cdMatricula from FichaFinanceira WITH(NOLOCK) "
                sqlSubFolha = sqlSubFolha & " where FichaFinanceira.cdMatricula =" & LocNomeTabelaValida & ".cdMatricula"
                sqlSubFolha = sqlSubFolha & " and FichaFinanceira.sqContrato =" & LocNomeTabelaValida & ".sqContrato"
                sqlSubFolha = sqlSubFolha & " and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                sqlSubFolha = sqlSubFolha & " and tpCalculo = 2)"
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Existe Rescisão Complementar sem Ficha Financeira, cálculo não realizado. ")
                    VB6FileMethods.FilePrintLine6(1, "Matrícula/Contrato: ")
                End If
                Do While Not glbSnapShot.EOF
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Format6(glbSnapShot("cdMatricula").Value, "######-#", 0, 0) & "/" & glbSnapShot("Sqcontrato").Value)
                    ' Each contract is always listed, but the abort is flagged only when
                    ' GlcinCalculoTotal is non-zero.
                    If GlcinCalculoTotal <> 0 Then
                        glcAbortaCalculo = True
                    End If
                    glbSnapShot.MoveNext()
                Loop

                glbSnapShot.Close()
            End If

            '*** Verificar se tem Fichas financeiras de Folha Mensal, quando for Calculo de Suplementar
            If GlcTipoCalculo = 9 And GlcOpcaoCalculo = 3 _
               Then
                ' For type 9 with option 3, any type-9 FichaFinanceira already on the calculation
                ' date stops the method immediately, after the message and the abort flag.
                sqlSubFolha = "Select cdMatricula from FichaFinanceira WITH(NOLOCK) "
                sqlSubFolha = sqlSubFolha & " where dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                sqlSubFolha = sqlSubFolha & "  and tpCalculo = 9 "
                If Not supCreateRecordset(sqlSubFolha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          snpReadOnly, glbPlataforma, snpWorkCalculo) Then
                    glcAbortaCalculo = True
                    Exit Sub
                End If

                If Not snpWorkCalculo.EOF Then
                    VB6FileMethods.FilePrintLine6(1, " ")
                    VB6FileMethods.FilePrintLine6(1, " Existe Ficha Financeira de Folha Mensal, excluir a Habilitação do Cálculo da ")
                    VB6FileMethods.FilePrintLine6(1, " Folha Mensal para exclusão das Fichas Financeiras calculadas.")
                    glcAbortaCalculo = True
                    snpWorkCalculo.Close()
                    Exit Sub
                End If
                snpWorkCalculo.Close()
            End If

            '***Será verificado se a fórmula utiliza o "Zera Perda" e se está sendo utilizado condições
            locrsFormula = modGPLIB.funCriticaFormulaComFiltroVerba(0)
            Do While Not locrsFormula.EOF
                If locrsFormula.AbsolutePosition = 0 Then
                    VB6FileMethods.FilePrintLine6(1, " ")
                    VB6FileMethods.FilePrintLine6(1, "As fórmulas abaixo necessitam a inclusão na primeira parcela do 'Zera Negativo':")
                End If
                VB6FileMethods.FilePrintLine6(1, " Fórmula = " & VB6Methods.Format6(locrsFormula("CdFormula").Value, "0000", 0, 0) & Space(5) & _
                                 " Incluir a primeira parcela 'Zera Negativo' da verba " & locrsFormula("cdVerba").Value)
                glcAbortaCalculo = True
                locrsFormula.MoveNext()
            Loop
            locrsFormula.Close()
            ' This is the gate for the remaining checks: if any earlier check flagged the abort,
            ' the method stops here, and the checks below run only on an otherwise clean
            ' configuration.
            If glcAbortaCalculo = True Then Exit Sub

            '***Será verificado se a fórmula possui "Retorno" para as verbas de "Restituição de Férias"
            Call subCriticaFormulaRestituicaoPagtoInd()

            '***Será verificado se as verbas de Férias de Dobro estão pareadas e se existem fórmulas
            Call subCriticaVerbasFeriasDobro()

            If UCase(VB6Methods.App6.EXEName) = "GPFP" Then
                ' This check runs only when the running executable's name is GPFP, compared
                ' without regard to case.
                Call CriticaFeriasIgnorarCalculoFecharPeriodo()
            End If

            ' Finds formulas whose 'AR' line uses a non-zero constant below 0.01, negatives
            ' included. These are only listed; glcAbortaCalculo is not touched, and a failed query
            ' simply skips the listing.
            sqlSubFolha = "Select V.CdVerba, V.DsVerba, F.CdFormula, F.DsFormula, CT.cdConstante, CT.DsConstante, CT.VlConstante" & _
                          " From VERBA V WITH(NOLOCK) " & _
                          " Inner Join FORMULA F ON (F.cdFormula = V.CdFormula)" & _
                          " Inner Join BASEFORMULA B ON (B.cdFormula = F.cdFormula and B.TpLancamento = 'AR')" & _
                          " Inner Join CONSTANTECALCULO CT ON (CT.CdConstante = B.CdConteudo)" & _
                          " Where CT.VlConstante < 0.01" & _
                          " and CT.VlConstante <> 0"
            ' This query goes through supConsultaSQL with only the ODBC connection, unlike the
            ' supCreateRecordset calls above. The same header-on-first-row pattern is used.
            If supConsultaSQL(sqlSubFolha, 0, glbDatabaseEmpresaODBC, locrsFormula) Then
                Do While Not locrsFormula.EOF
                    If locrsFormula.AbsolutePosition = 0 Then
                        VB6FileMethods.FilePrintLine6(1, " ")
                        VB6FileMethods.FilePrintLine6(1, "As fórmulas com arredondamento menor que 0,01 não terão efeito no valor:")
                    End If
                    VB6FileMethods.FilePrintLine6(1, " Fórmula = " & VB6Methods.Format6(locrsFormula("CdFormula").Value, "0000", 0, 0) & Space(5) & _
                                     " Constante de Cálculo: " & locrsFormula("cdConstante").Value & " - " & locrsFormula("DsConstante").Value)
                    locrsFormula.MoveNext()
                Loop
                locrsFormula.Close()
            End If

            ' Runs last, after every earlier check has passed the gate above.
            CriticaCategoriaTrabalhoMovMultiploVinculo()

        Catch ex As Exception
            ' Any exception is shown as a translated critical message box and then swallowed.
            ' glcAbortaCalculo keeps whatever value the checks had set before the error.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

End Module
