' Produces the GRRF output for terminated employees, either as a printed report when locChama is 1
' or as a fixed-layout text file when locChama is 2. It first checks the form inputs and reads the
' responsible person, the company and the FPAS installation. It then builds a temporary
' service-taker table and assembles one large query joining employees, payroll entries and
' termination history for the competence month. Each employee/contract pair is handled once:
' termination history and month totals are accumulated, then printed, or written as file records
' 00, 10, 40 and a closing 90. Temporary tables and open recordsets are released at the Skip
' label.
Imports System.Environment
Imports Torravo.GP.modSELECAO
Imports Torravo.LayoutsESocial
Imports VBLibrary
Imports VBLibrary.Extensions
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrEmissaoGRFC
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs both output modes. Report-only steps are guarded by locChama = 1, and file-only steps
    ''' by locChama = 2.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()


        ' Holds a table name string: either "Funcionario" or a generated work table. The cleanup
        ' at Skip compares it against "Funcionario" to decide whether the work table must be
        ' dropped.
        Dim locTabelaExterna As Object

        ' Resetting the previous matricula and sequence makes the first fetched row count as a new
        ' employee.
        locMatriculaAnt = 0
        locSeqAnt = 0
        ' Without an emission date the routine does nothing further.
        If Not supCampoPreenchido(mskdtEmissao) Then
            Exit Sub
        End If

        ' This is the day before locDtCompetencia, so when the competence is the first of a month
        ' it is the last day of the previous month.
        LocDtMesAnoAnterior = DateAdd6("d", -1, locDtCompetencia)
        ' With no activity type chosen, index 1 is used, because the FPAS lookup below needs the
        ' first character of its text.
        If CboTpAtividade.ListIndex = -1 Then
            CboTpAtividade.ListIndex = 1
        End If
        ' In late-payment mode both the FGTS index and the fine index are required; "0,0" is the
        ' comma-decimal zero these fields display.
        If chkEmAtraso.Value Then
            If txtVlInFgts.Text = "" Or txtVlInFgts.Text = "0,0" Then
                supSMsgBox("Índice do FGTS não informado.", vbExclamation)
                supVoltaCampo(txtVlInFgts)
                Exit Sub
            End If
            If txtVlInMulta.Text = "" Or txtVlInMulta.Text = "0,0" Then
                supSMsgBox("Índice da multa não informado.", vbExclamation)
                supVoltaCampo(txtVlInMulta)
                Exit Sub
            End If

        End If

        ' Process code 3 selects the person responsible for the guide. The recordset stays open in
        ' SnpResponsavel.
        glbSQL = "SELECT * from Responsavel " &
                 "where CdProcesso = " & 3

        ' On any query failure the pointer is restored and the routine leaves before opening
        ' anything else.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.RSOpenStatic, glbPlataforma, SnpResponsavel) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If SnpResponsavel.EOF Then
            supSMsgBox("Responsável pela GRRF não cadastrado.", vbExclamation)
            supVoltaCampo(mskdtEmissao)
            Exit Sub
        End If

        ' No target recordset is passed here, so the result is read from glbSnapShot below.
        glbSQL = "Select * from Empresa"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.RSOpenStatic, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not (glbSnapShot.EOF) Then
            ' The SIMPLES option must be filled, since its value is kept in LocCdOptante.
            If IsNull(glbSnapShot("inOptanteSimples").Value) Then
                supSMsgBox("Falta indicar a opção SIMPLES na empresa.", vbExclamation)
                supVoltaCampo(mskdtEmissao)
                Exit Sub
            End If
            locNmEmpresa = glbSnapShot("nmEmpresa").Value
            LocCdOptante = glbSnapShot("inOptanteSimples").Value
            ' The registration number is padded to 14 digits, so 123 becomes "00000000000123".
            ' CDbl turns it back into a number for the FPAS filter.
            locInscricao = Format6(glbSnapShot("nrInscricao").Value, "00000000000000", 0, 0)

        End If
        glbSnapShot.Close()


        ' The FPAS installation is matched on the first letter of the activity type and the
        ' company registration. If none is found, control jumps to Skip so cleanup still runs.
        glbSQL = "SELECT * from InstalacaoFpas where "
        glbSQL = glbSQL & "TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
        glbSQL = glbSQL & " AND (nrInscricao = " & CDbl(locInscricao) & ")"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.RSOpenStatic, glbPlataforma, SnpInstalacaoFpas) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If SnpInstalacaoFpas.EOF Then
            supSMsgBox("Instalação de GPS/FPAS Empresa não encontrada.", vbExclamation)
            GoTo Skip
        End If


        ' File mode shows a progress panel with a cancel button and resets the counters used to
        ' advance it.
        If locChama = 2 Then
            cmdCancela.Visible = True
            pnlProcesso.Visible = True
            pnlProgresso.Visible = True
            pnlProcesso.Caption = "Gerando"
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
            locPcProgresso = 0
            LocCdContador = 0
        End If

        CriaTabelaTemp()

        ' Old rows are deleted from the work database, while the SELECT INTO below runs against
        ' the company database.
        glbSQL = "DELETE from " & LocNomeTabelaTomador
        supCreateRecordset(glbSQL, 128, glbDataBaseWork, glbDataBaseWorkODBC,
                           TipoRecordset.RSOpenDynamic, glbPlataforma)


        ' The RIGHT JOINs keep every Funcionario row even without a cession history. Such
        ' employees get null taker columns but still appear in the main query's join on this
        ' table.
        glbSQL = "SELECT Funcionario.cdMatricula, " &
                        "Funcionario.sqContrato, " &
                        "EntidadeExterna.TpInscricao AS TpInscricaoTomador, " &
                        "EntidadeExterna.NrInscricao AS NrInscricaoTomador, " &
                        "EntidadeExterna.CdEntidade"
        glbSQL = glbSQL & " INTO " & LocNomeTabelaTomador


        glbSQL = glbSQL & " FROM EntidadeExterna " &
                          "RIGHT JOIN (HistoricoCedencia " &
                          "RIGHT JOIN Funcionario "
        glbSQL = glbSQL & " ON HistoricoCedencia.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = Funcionario.sqContrato) "
        glbSQL = glbSQL & " ON EntidadeExterna.cdEntidade = HIstoricoCedencia.cdEntidade"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           TipoRecordset.RSOpenDynamic, glbPlataforma)


        ' Rows whose dtFim is before the competence date have their taker data cleared, so
        ' cessions that have ended do not group the employee under a taker.
        glbSQL = "UPDATE " & LocNomeTabelaTomador & "SET "
        glbSQL = glbSQL & " tpInscricaoTomador = null,"
        glbSQL = glbSQL & " nrInscricaoTomador = null,"
        glbSQL = glbSQL & " cdEntidade = null,"
        glbSQL = glbSQL & " dtInicio = null,"
        glbSQL = glbSQL & " dtFim = null"

        glbSQL = glbSQL & " WHERE dtFim <#" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           TipoRecordset.RSOpenDynamic, glbPlataforma)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ' An organogram code of 0 means none was chosen; the main organogram is used instead.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If


        ' The header level is the larger of the totalling and page-break levels. For example,
        ' totalling 2 and page-break 3 give 3.
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > _
                                      dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                                      dadosSelecaoFuncionario.nrNivelTotalizacao, _
                                      dadosSelecaoFuncionario.nrNivelSaltoPagina)

        ' LocTamanhoMascara is the length of the formatted lotação code at the header level.
        ' Left() uses it to compare lotação prefixes. It stays 0 when there are no header levels.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' Funcionario is queried directly unless the selection's end month differs from glbDtRef
        ' or cession/function filters are set. In that case a work table named "Work" plus a
        ' six-digit Timer value is built, substituted into the SQL later, and dropped at Skip.
        locTabelaExterna = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia Or _
            dadosSelecaoFuncionario.inFuncao Then
            locTabelaExterna = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaExterna, dadosSelecaoFuncionario, False, False, False)
        End If


        ' The query returns one row per payroll entry (CdVerba), so an employee/contract repeats.
        ' The loop below handles only the first row of each pair.
        glbSQL = "SELECT DISTINCT Empresa.TpInscricao as TpInscricao, Empresa.NrInscricao as NrInscricao, "
        glbSQL = glbSQL & " Filial.NrInscricao as NrInscricaoFilial, Empresa.cdfilial as cdFilialMatriz ," &
                          "Funcionario.cdfilial, "
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, FichaFinanceira.CdVerba, FichaFinanceira.VlMensal, FichaFinanceira.TpCalculo, HistoricoRescisao.inFGTSAntGRFP, Funcionario.dtRescisao,"
        glbSQL = glbSQL & "Pessoa.nmPessoa as nmFuncionario, Pessoa.cdPessoa, Pessoa.NrPis, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.SgEstadoCarteira, Funcionario.DtAdmissao, Funcionario.CdVinculoEmpregaticio, Funcionario.cdFilial,"
        glbSQL = glbSQL & "Pessoa.DtNascimento, Funcionario.DtOpcaoFgts, Lotacao.CdOrganograma, Lotacao.CdLocal, Lotacao.CdLotacao, Pessoa.NmPessoa, VinculoEmpregaticio.CdCategoriaTrabalhador, "
        glbSQL = glbSQL & "Funcionario.cdAgenteNocivo, Funcionario.cdCargo, Funcionario.cdEscalaTrabalho, " & _
                        " Pessoa.NrCPF, Funcionario.nrBancoContaCorrente, Funcionario.nrAGenciaContaCorrente, Funcionario.nrContaCorrente, Funcionario.dgContaCorrente, "

        glbSQL = glbSQL & LocNomeTabelaTomador & ".TpInscricaoTomador," &
                          LocNomeTabelaTomador & ".NrInscricaoTomador, "
        glbSQL = glbSQL & LocNomeTabelaTomador & ".CdEntidade, Pessoa.TpSexo "


        ' Column x exposes the lotação prefix at the header level.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        ' Organogram codes above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA through
        ' cdLotacaoQuebra, instead of Funcionario.CdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, FichaFinanceira, Lotacao, "
        glbSQL = glbSQL & "      VinculoEmpregaticio, HistoricoRescisao, Empresa, Filial, " & LocNomeTabelaTomador
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   (Funcionario.CdMatricula = FichaFinanceira.cdMatricula "
        glbSQL = glbSQL & " AND    Funcionario.SqContrato  = FichaFinanceira.sqContrato)"

        glbSQL = glbSQL & " AND   (Funcionario.CdMatricula = " & LocNomeTabelaTomador & ".cdMatricula)"
        glbSQL = glbSQL & " AND   (Funcionario.SqContrato = " & LocNomeTabelaTomador & ".sqContrato)"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   Funcionario.CdLocal > 0"
        End If

        glbSQL = glbSQL & " AND   Funcionario.cdFilial = Filial.cdFilial"
        glbSQL = glbSQL & " AND   Funcionario.CdVinculoEmpregaticio = " &
                               "VinculoEmpregaticio.CdVinculoEmpregaticio"
        glbSQL = glbSQL & " AND  (FichaFinanceira.cdMatricula = HistoricoRescisao.CdMatricula"
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = HistoricoRescisao.SqContrato)"
        ' Calculation type index 0 selects tpCalculo 9 or 1; any other index selects 2.
        If cboTipoCalculo.ListIndex = 0 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 2) "
        End If
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = #" &
                                Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        ' Only terminated employees whose termination history has InRecolheGRFP "S" are included.
        glbSQL = glbSQL & " AND   Funcionario.dtRescisao Is Not Null"
        glbSQL = glbSQL & " AND   HistoricoRescisao.InRecolheGRFP = """ & "S" & """"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' The break table is filled before the query that joins it is run.
            GERATMPSELECAOMATRICULAQUEBRA(
                locTabelaExterna,
                dadosSelecaoFuncionario.cdOrganograma,
                dadosSelecaoFuncionario,
                False
            )
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            ' The break table rows are filtered by cdUsuario and nrUsuario, so other users'
            ' selections are excluded.
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

        End If

        ' Appends the user's selection filters for the chosen source table.
        glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabelaExterna, dadosSelecaoFuncionario)


        ' File mode groups rows by company, branch and taker, and the record 10 change test below
        ' relies on that grouping. Print mode orders by cargo and lotação in the configured
        ' sequence so breaks fire in order.
        glbSQL = glbSQL & " ORDER BY "



        If locChama = 2 Then
            glbSQL = glbSQL & " Empresa.TpInscricao, Empresa.NrInscricao,"
            glbSQL = glbSQL & " Filial.NrInscricao,"
            glbSQL = glbSQL & LocNomeTabelaTomador & ".TpInscricaoTomador, " &
                              LocNomeTabelaTomador & ".NrInscricaoTomador,"
            glbSQL = glbSQL & " Pessoa.nrpis, Funcionario.dtAdmissao, FichaFinanceira.TpCalculo "

        Else

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then

                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            If locNivelCabecalho > 0 Then

                glbSQL = glbSQL & "Lotacao.cdLotacao, " &
                                  "left(Lotacao.cdLotacao, " &
                                   LocTamanhoMascara & "), "
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If


            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " Pessoa.NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.TpCalculo "
            Else
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.TpCalculo "
            End If
        End If

        ' When a work table is in use, references to Funcionario in the finished SQL are
        ' redirected to it.
        If locTabelaExterna <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaExterna, glbSQL)
        End If


        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.RSOpenStatic, glbPlataforma, snpRelatorio) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An empty result still goes through Skip to release the tables.
        If snpRelatorio.EOF Then

            supSMsgBox("Não há dados para impressão da GRRF.", vbExclamation)
            GoTo Skip
        End If

        ' The lotação control list goes up to the header level and is sorted by code, so it can
        ' advance in step with the report rows.
        glbSQL = "Select * from Lotacao " &
                    "where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)

        End If
        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.RSOpenStatic, glbPlataforma, snpControleQuebra) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            supSMsgBox("Não há Lotações para classificação.", vbExclamation)
            GoTo Skip
        End If

        If locChama = 1 Then
            If Not supInicializaRelatorio(152, "<@<SR>@>", Nothing) Then
                GoTo Skip
            End If
        End If

        Dim locNrVias As Double
        Dim locExistePlano As Boolean

        ' A blank or zero copy count becomes 1. Each copy repeats the whole pass after rewinding
        ' both recordsets.
        If Val(MskNrVias.Text) = 0 Then
            MskNrVias.Text = "1"
        End If

        For locNrVias = 1 To Val(MskNrVias.Text)
            snpRelatorio.MoveFirst()
            snpControleQuebra.MoveFirst()

            If locNivelCabecalho > 0 Then
                ' locTabNiveis covers indexes 0 through the header level, and slot 0 holds the
                ' grand total.
                Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                Redim6(locTabNiveis, 0, 1)
            End If

            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0

            locCdCargoAnterior = 0
            locVlrTotalCargo = 0
            locMatriculaAnt = 0
            locSeqAnt = 0
            ' Print mode primes the break logic with the first control row's level and, if cargo
            ' breaks are on, the first cargo.
            If locChama = 1 Then
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                End If
            End If

            If locChama = 2 Then
                ' The progress step is per fetched row, including repeated verba rows. For
                ' example, 400 rows give 0.25 percent each.
                locPcProgresso = 100 / snpRelatorio.RecordCount
            End If

            Do While snpRelatorio.EOF = False

                ' A row with the same matricula and contract as the previous one is skipped, so
                ' each pair is processed once.
                If (snpRelatorio("cdMatricula").Value = locMatriculaAnt _
                    And snpRelatorio("Sqcontrato").Value = locSeqAnt) Then
                Else
                    locMatriculaAnt = snpRelatorio("cdMatricula").Value
                    locSeqAnt = snpRelatorio("Sqcontrato").Value

                    'SO ENTRA UMA VEZ ....

                    If locChama = 1 Then

                        ' In cargo-then-lotação sequence, a cargo change rewinds the control list
                        ' and forces a level-1 break.
                        If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And _
                               dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                snpControleQuebra.MoveFirst()
                                Analisar_Quebra_De_Nivel(1)   '--- Forca Quebra de Nivel de Lotacao   

                            End If
                        End If

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And _
                           dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                        End If

                        ' Advances the control list, firing a level break at each step, until its
                        ' prefix matches the employee's lotação prefix. With header level 0 the
                        ' loop never runs.
                        Do Until (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = _
                                  Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) _
                           Or locNivelCabecalho = 0)

                            ' não Finaliza a Quebra de Nivel
                            snpControleQuebra.MoveNext()
                            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        Loop

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And _
                           dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                        End If

                        If locNivelCabecalho > 0 Then

                            ' A pending page break emits a form feed (character 12) and flags that
                            ' the header must be reprinted.
                            If locSaltarDePagina Then
                                supImprimeLinha(Chr6(12S), "")
                                glbSaltouPagina = True
                                locSaltarDePagina = 0
                                locImprimeCabecalho = True

                            End If
                        End If


                        ' A cancelled report stops the row loop.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' When a header is due without a page jump, two blank lines separate the
                        ' groups before the lotação (and cargo) names.
                        If glbSaltouPagina Or locImprimeCabecalho Then

                            locImprimeCabecalho = 0
                            If glbSaltouPagina = 0 Then

                                supImprimeLinha("", "")
                                supImprimeLinha("", "")
                            End If

                            glbSaltouPagina = 0
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                Else
                                    ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("dsCargo").Value)
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            Else
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            End If


                        Else
                            If locQuebrouCargo Then
                                ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("dsCargo").Value)
                            End If

                        End If

                    End If

                    'acha a data de competencia do mes anterior.
                    If cboTipoCalculo.ListIndex = 0 Then
                        LocDtCompetenciaMesAnterior = DateAdd6("m", -1, locDtCompetencia)
                    Else
                        LocDtCompetenciaMesAnterior = "01/" & Format6(snpRelatorio("dtRescisao").Value, "mm/yyyy", 0, 0)
                    End If
                    ' pega valros cadastrados no historico por dentro do mes
                    FuncionarioHistoricoRescisao()

                    ' When InFgtsAntGrfp is "S", the previous month's verbas are also added.
                    If UCase(snpRelatorio("InFgtsAntGrfp").Value) = "S" Then
                        AcumulaVerbasPersonalMesAnterior()

                    End If

                    AcumulaVerbasPersonalMesAtual()

                    BuscaDadosEmpresa(snpRelatorio("cdFilial").Value)
                    ' The employee is counted in the level slot of the current control row, and
                    ' printed, only when at least one accumulated value is positive.
                    If LocVl25 > 0 Or LocVl26 > 0 Or LocVl27 > 0 Or LocVl28 > 0 Or
                       LocVl30 > 0 Or LocVl31 > 0 Or LocVl32 > 0 Or LocVl33 > 0 Then
                        locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                        If locChama = 1 Then
                            ImprimeRelatorio()
                        End If


                        ' FGTS is updated for glbDtRef when the movement date falls in glbDtRef's
                        ' month before day 7. For example, day 5 updates it and day 10 does not.
                        If (CDate6("01/" & Format6(LocDtMovimentacao, "mm/yyyy", 0, 0)) =
                            CDate6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0))) And
                           Day(LocDtMovimentacao) < 7 Then
                            AtualizaFGTS(glbDtRef)
                        End If
                        If UCase(snpRelatorio("InFgtsAntGrfp").Value) = "S" Then
                            AtualizaFGTS(LocDtCompetenciaMesAnterior)
                        End If

                        If locChama = 1 Then
                            ImprimeNomeLotacoes(locNivelCabecalho)

                            supImprimeLinha(Chr6(12S), "")
                        End If
                    End If
                    ' The first employee in file mode opens the file and writes record 00 and the
                    ' first record 10. locExistePlano is local, so it is false again on every
                    ' call.
                    If locChama = 2 Then
                        If Not locExistePlano Then
                            locnrArquivo = AbreArquivo()
                            GravaRegistro00()
                            GravaRegistro10()
                            locExistePlano = True
                        End If
                    End If

                    If locChama = 2 Then

                        ' A new record 10 is written whenever the inscription type or the branch
                        ' inscription differs from locTpInscricaoQuebra/locInscricaoQuebra.
                        If locTpInscricaoQuebra = snpRelatorio("tpInscricao").Value Then
                            If locInscricaoQuebra <> snpRelatorio("NrInscricaoFilial").Value Then
                                GravaRegistro10()
                            End If
                        Else
                            GravaRegistro10()
                        End If

                        ' In file mode a record 40 is written for every employee/contract, outside
                        ' the positive-values test above.
                        GravaRegistro40()
                        FilePrintLine6(locnrArquivo, LocRegistro40)

                    End If

                    ' Clearing the accumulators makes the next contract start from zero.
                    ZeraVariaveisAcumuladoras()
                End If


                If locChama = 2 Then
                    LocCdContador += 1
                    pnlProgresso.FloodPercent = CShort(LocCdContador * locPcProgresso)
                    pnlProgresso.Refresh()
                End If


                ' Moving past the last row ends the loop at once.
                snpRelatorio.MoveNext()
                If snpRelatorio.EOF = True Then
                    Exit Do
                End If

            Loop
            ' Closes the remaining breaks. With cargo breaks on, level 1 closes, then cargo, then
            ' the grand total; otherwise only the grand total closes.
            If locChama = 1 Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Nivel(1)
                    Analisar_Quebra_De_Cargo(0)
                    Analisar_Quebra_De_Nivel(0)
                Else
                    Analisar_Quebra_De_Nivel(0)
                End If

                ' A form feed separates copies but is not added after the last one.
                If locNrVias < Val(MskNrVias.Text) Then
                    supImprimeLinha(Chr6(12S), "")
                End If
            Else
                ' The trailer is "90", 51 nines, 306 spaces and "*", 360 characters in total.
                locRegistro = "90"
                locRegistro &= String6(51, "9")
                locRegistro &= String6(306, " ")
                locRegistro &= "*"
                'GROUP 9992 - REGISTRO 90 - Fim Fixo - INICIO
                FilePrintLine6(locnrArquivo, locRegistro)
                FileClose6(locnrArquivo)
                'antes de imprimir confirma a saida
                Dim locResp As Integer
                ' After the file is closed, the user may open it in the viewer.
                locResp = supFMsgBox("Processo concluído. Deseja visualizar arquivo?", _
                                      vbYesNo + vbQuestion, 0)
                If locResp = vbYes Then
                    glbNomeArquivoDisco = locnmArquivo
                    supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                End If


            End If

        Next locNrVias
        ' Print mode finalizes the report; file mode hides the progress controls.
        If locChama = 1 Then
            supFinalizaRelatorio(Nothing)
        Else
            cmdCancela.Visible = False
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False

        End If

        ExcluiTabelaTemp()

Skip:

        ' Cleanup continues past errors, since on early jumps to Skip some objects, such as
        ' snpRelatorio, may never have been opened.
        On Error Resume Next
        snpRelatorio.Close()
        If locTabelaExterna <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaExterna)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
End Class
