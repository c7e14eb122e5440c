' Prints a report of employees whose serious-illness (MOLESTIA_GRAVE) records overlap the period
' in the two date masks, grouped by lotação levels and optionally by cargo. sbbButtonBar_Imprime
' builds the query from the dadosSelecaoFuncionario selection. It then walks the employee rows in
' step with a second recordset of the organogram's lotações, and feeds each lotação level to
' Analisar_Quebra_De_Nivel and each cargo to Analisar_Quebra_De_Cargo. Those routines keep
' per-level counts in glfTabNiveis and print subtotals. They also set the glfSaltarDePagina,
' glfImprimeCabecalho and glfQuebrouCargo flags, which the main loop reads to emit page breaks,
' column headers, lotação names or a cargo name. cmdSeleciona_Click fills the selection through
' frmSeleciona and copies its dates back into the masks.
Option Strict Off
Option Explicit On

Imports Torravo.GP.GPLib
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.DAO
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrRelacaoMolestiaGrave
       Inherits SULibrary.SUControlador

       ''' <summary>
       ''' Both masks hold dd/mm/yyyy text; the Leave handlers keep mskDataAte from falling before
       ''' mskDataDe.
       ''' </summary>
       Public WithEvents mskDataDe As ISUMask
       Public WithEvents mskDataAte As ISUMask

       Public WithEvents sbbButtonBar As ISUButtonBar

       ''' <summary>
       ''' Index of the deepest lotação level currently open in glfTabNiveis;
       ''' Analisar_Quebra_De_Nivel moves it up and down.
       ''' </summary>
       Private glfIndNivel As Short
       Private glfMascara As String = ""
       Private glfImprimeCabecalho As Short
       Private glfTamanhoMascara As Short
       Private glfCdCargoAnterior As Short
       ''' <summary>
       ''' Reset to zero on each cargo change and compared against zero before a cargo total is
       ''' printed.
       ''' </summary>
       Private glfVlrTotalCargo As Double
       Private glfSaltarDePagina As Short
       Private glfQuebrouCargo As Short
       Private glfImprimeTotal As Short

       ''' <summary>
       ''' Slot 0 is the grand total ("Total Geral", level 0); slot n holds the lotação open at
       ''' level n, its formatted name and its employee count reglidos, which is rolled into slot
       ''' n-1 when the level closes.
       ''' </summary>
       Private glfTabNiveis() As GlbTotais
       Private dadosSelecaoFuncionario As New Seleciona
       ''' <summary>
       ''' Lotações of the chosen organogram in code order; the main loop advances it, and the break
       ''' routines read its current row's nrNivel, cdLotacao and nmLotacao.
       ''' </summary>
       Private snpControleQuebra As DAORecordset

       ''' <summary>
       ''' On a cargo change it prints the previous cargo's total when positive and sets
       ''' glfQuebrouCargo so the next detail row is preceded by the new cargo name. It requests a
       ''' page jump when the current lotação level is within nrNivelSaltoPagina or
       ''' inCargoSaltaPagina is set, unless a page was just started. Passing 0 at the end forces
       ''' the final cargo to close.
       ''' </summary>
       Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
           If glfCdCargoAnterior <> CargoLido Then
               If glfVlrTotalCargo > 0 Then
                   glfQuebrouCargo = True
                   supImprimeLinha("")
                   glfImprimeTotal = False
                   supImprimeLinha("                   Total do Cargo ", "<CR>")
                   supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@"))
               End If
               If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                   glfSaltarDePagina = True
               End If
               glfCdCargoAnterior = CargoLido
               glfVlrTotalCargo = 0
           End If
       End Sub

       ''' <summary>
       ''' Handles three cases against the level in slot glfIndNivel. A deeper level pushes a new
       ''' slot filled from the current lotação row. The same level with a different code rolls the
       ''' slot into its parent, prints it and refills it. A shallower level pops from glfIndNivel
       ''' down to NivelLido.
       ''' </summary>
       Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)
           ' The window caption shows the routine name while it runs and is cleared at the end.
           Form.Text = "Analisar_Quebra_De_Nivel"
           If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
               glfIndNivel += 1
               Inicializar_Array_De_Niveis(glfIndNivel, False)
           Else
               If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
                   If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                       glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                       glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos
                       Imprimir_Totais_Por_Nivel(glfIndNivel)
                       Inicializar_Array_De_Niveis(glfIndNivel, False)
                   End If
               Else
                   ' Example: glfIndNivel 3 and NivelLido 1. Slot 3 is added to 2, printed and
                   ' cleared; slot 2 is added to 1, printed and cleared; slot 1 is added to 0,
                   ' printed and refilled from the current row. ii ends at 0, so glfIndNivel
                   ' becomes 1. With NivelLido 0, slot 0 (Total Geral) is printed without a parent
                   ' add and ii ends at -1, giving 0.
                   Dim ii As Short
                   For ii = glfIndNivel To NivelLido Step -1
                       If ii > 0 Then
                           glfTabNiveis(ii - 1).ValAtu = glfTabNiveis(ii - 1).ValAtu + glfTabNiveis(ii).ValAtu
                           glfTabNiveis(ii - 1).reglidos = glfTabNiveis(ii - 1).reglidos + glfTabNiveis(ii).reglidos
                       End If
                       Imprimir_Totais_Por_Nivel(ii)
                       If ii > NivelLido Then
                           Inicializar_Array_De_Niveis(ii, True)
                       Else
                           Inicializar_Array_De_Niveis(ii, False)
                       End If
                   Next ii
                   glfIndNivel = If(ii >= 0, ii + 1, 0)
               End If
           End If
           Form.Text = ""
       End Sub

       Public Sub mskDataDe_Leave()
           Try
               ' Dates are compared as yyyymmdd strings so text order matches date order. An
               ' earlier Ate is replaced by De plus one month minus one day, e.g. a De on the 15th
               ' gives an Ate on the 14th of the next month.
               If Format6(mskDataAte.Text, "yyyymmdd") < Format6(mskDataDe.Text, "yyyymmdd") Then
                   mskDataAte.Text = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDataDe.Text)), "dd/mm/yyyy")
               End If
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       Public Sub mskDataAte_Leave()
           Try
               ' Same correction as in mskDataDe_Leave, so the range stays valid whichever mask is
               ' left last.
               If Format6(mskDataAte.Text, "yyyymmdd") < Format6(mskDataDe.Text, "yyyymmdd") Then
                   mskDataAte.Text = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDataDe.Text)), "dd/mm/yyyy")
               End If
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
           Try
               ' Only the "Seleciona" event is handled; any other event name does nothing.
               Select Case parEvento
                   Case "Seleciona"
                       cmdSeleciona_Click()
               End Select
           Catch ex As Exception
               supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
           End Try
       End Sub
       ''' <summary>
       ''' Resolves the organogram and grouping depth, builds and runs the employee query, and opens
       ''' the lotação recordset. It then prints one line per illness record with level and cargo
       ''' breaks, flushes the remaining totals and finishes the report. Any work table it created
       ''' is deleted on every exit.
       ''' </summary>
       Public Sub sbbButtonBar_Imprime()
           Dim snp As DAORecordset = Nothing

           Dim ContratoAnterior As Short
           Dim Mensagem As String = ""
           Dim ContratoAtual As Short
           Dim MatriculaAnterior As String = ""
           Dim obj As Object = Nothing

           Try

               Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

               ' An organogram code of 0 means none was chosen, so the principal organogram is
               ' used.
               If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                   dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
               End If
               ' This mask formats lotação codes in the level names built by
               ' Inicializar_Array_De_Niveis.
               glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

               ' ContratoAtual holds the deeper of the totalization and page-jump levels, e.g.
               ' totals at 2 and jumps at 3 give 3. glfTamanhoMascara is the length of a lotação
               ' code at that level, used to compare codes by prefix. At 0 no level grouping is
               ' done.
               ContratoAtual = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
               glfTamanhoMascara = 0
               If ContratoAtual > 0 Then
                   glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, ContratoAtual))
               End If

               ' obj names the table the selection SQL reads employees from.
               obj = "Funcionario"

               ' If Ate falls outside the reference month, or cedência or função is selected, a
               ' work table named from Timer digits is built. That table is used instead of
               ' Funcionario and dropped in the outer Finally.
               If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) _
                      Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                   obj = "Work" & Format6(Timer6, "000000")
                   subTabWorkFuncionarioCriacao(obj, dadosSelecaoFuncionario, False, False, False)
               End If

               Dim strSQL As String = "SELECT distinct Pessoa.Nmfuncionario, Funcionario.CdMatricula, "
               strSQL = strSQL & " Funcionario.SqContrato, Funcionario.DtAdmissao, " &
                          " Funcionario.CdFilial, Funcionario.CdCargo, MG.DATA_LANCAMENTO, MG.DATA_INICIO, MG.DATA_FIM, " &
                          " Funcionario.CdLocal, Lotacao.cdOrganograma, Lotacao.cdLotacao "

               If ContratoAtual > 0 Then
                   strSQL = strSQL & ", left(Lotacao.cdLotacao, " & CStr(glfTamanhoMascara) & ") as x "
               End If
               ' Organograms above 100 join TMPSELECAOMATRICULAQUEBRA, matched by matrícula,
               ' contract and the current user numbers. Its cdLotacaoQuebra links the lotação in
               ' place of Funcionario.CdLocal, and GERATMPSELECAOMATRICULAQUEBRA fills that table
               ' before the query runs.
               If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                   strSQL = strSQL & ", cdLotacaoQuebra "
               End If

               strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao, MOLESTIA_GRAVE MG"

               If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                   strSQL = strSQL & ", TMPSELECAOMATRICULAQUEBRA "
               End If

               strSQL = strSQL & " WHERE Funcionario.cdMatricula = MG.cdMatricula" &
                                   "   AND Funcionario.sqContrato = MG.sqContrato"

               ' Together with the next condition this keeps records whose period overlaps
               ' De..Ate: start on or before Ate and end on or after De. A null DATA_FIM is
               ' replaced by a fixed late date, so open records pass the end test.
               strSQL = strSQL & "   AND #" & Format6(mskDataDe.Text, "mm/dd/yyyy") & "# <= COALESCE(MG.DATA_FIM, '12/30/2099')"

               strSQL = strSQL & "   AND #" & Format6(mskDataAte.Text, "mm/dd/yyyy") & "# >= MG.DATA_INICIO"

               strSQL = strSQL & "   AND Funcionario.cdPessoa = Pessoa.cdPessoa"

               If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                   strSQL = strSQL & " AND Lotacao.CdLotacao = cdLotacaoQuebra "
               Else
                   strSQL = strSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal "
               End If

               If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                   strSQL = strSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                   strSQL = strSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                   strSQL = strSQL & " AND cdUsuario =" & CStr(glbCdUsuario)
                   strSQL = strSQL & " AND nrUsuario =" & CStr(glbNrUsuario)
               End If

               If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                   GERATMPSELECAOMATRICULAQUEBRA(obj, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
               End If

               strSQL = strSQL & funSQLSelecao(obj, dadosSelecaoFuncionario)

               strSQL = strSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

               strSQL = strSQL & funSQLSelecao(obj, dadosSelecaoFuncionario)

               ' The ordering must match the break logic: cargo first under inSeqCargoLotacao,
               ' then lotação code, cargo after lotação under inSeqLotacaoCargo, and finally name
               ' or matrícula. The main loop expects lotação codes in the same order as
               ' snpControleQuebra.
               strSQL = strSQL & " ORDER BY "

               If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                   strSQL = strSQL & "funcionario.CdCargo,"
               End If

               If ContratoAtual > 0 Then
                   strSQL = strSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(glfTamanhoMascara) & "), "
               End If

               If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                   strSQL = strSQL & "Funcionario.CdCargo,"
               End If

               If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                   strSQL = strSQL & "  Pessoa.nmFuncionario,  Funcionario.cdMatricula, Funcionario.sqContrato"
               Else
                   strSQL = strSQL & "  Funcionario.cdMatricula, Funcionario.sqContrato "
               End If

               ' With a work table in use, the finished statement is passed through
               ' subTabWorkFuncionarioSubstituicao with that table's name.
               If obj <> "Funcionario" Then
                   strSQL = subTabWorkFuncionarioSubstituicao(obj, strSQL)
               End If

               ' A failed query ends the routine quietly; the outer Finally still drops the work
               ' table and restores the pointer.
               If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snp) Then
                   Exit Sub
               End If

               ' This Finally closes snp on every exit from here on, including the no-data and
               ' no-lotação exits.
               Try

                   If snp.EOF Then
                       supSMsgBox("Não existem dados para impressão", vbExclamation)
                       Exit Sub
                   End If

                   ' Only lotações up to level ContratoAtual are read, so the cursor never stops
                   ' on a level deeper than the report groups.
                   strSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
                   If ContratoAtual > 0 Then
                       strSQL = strSQL & " AND Lotacao.nrNivel <= " & CStr(ContratoAtual)
                   End If
                   strSQL = strSQL & " ORDER BY Lotacao.CdLotacao"

                   If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpControleQuebra) Then
                       Exit Sub
                   End If

                   If snpControleQuebra.EOF Then
                       snpControleQuebra.Close()
                       supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                       Exit Sub
                   End If

                   snp.MoveFirst()
                   snpControleQuebra.MoveFirst()

                   If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Funcionários com Moléstia Grave@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@  @>") Then Exit Sub

                   Mensagem = Space(132)
                   supMontaLinha(Mensagem, "Período de Emissão: " & Format6(mskDataDe.Text, "dd/mm/yyyy") & " à " & Format6(mskDataAte.Text, "dd/mm/yyyy"), 100, "E", 1)
                   supImprimeLinha(Mensagem)
                   ' glbSaltouPagina marks a fresh page, so the column titles are printed before
                   ' the first detail line.
                   glbSaltouPagina = True

                   ' Slots 0..ContratoAtual, or 0..1 when no level grouping is done.
                   If ContratoAtual > 0 Then
                       VB6ArrayMethods.Redim6(glfTabNiveis, 0, ContratoAtual) 'Dimensiona o vetor de Niveis
                   Else
                       VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1) 'Dimensiona o vetor de Niveis
                   End If

                   glfTabNiveis(0).Nivel = 0
                   glfTabNiveis(0).cdLotacao = ""
                   glfTabNiveis(0).nome = "Total Geral"
                   glfTabNiveis(0).ValAtu = 0
                   glfTabNiveis(0).reglidos = 0
                   glfCdCargoAnterior = 0
                   glfVlrTotalCargo = 0
                   MatriculaAnterior = ""
                   ' The first lotação row's level exceeds slot 0's level 0, so this pushes it as
                   ' the first open level.
                   Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                   If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                       Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
                   End If

                   Do While Not snp.EOF
                       ' In cargo-then-lotação order, a new cargo rewinds the lotação cursor and
                       ' closes every level down to 1, so lotação groups start over inside each
                       ' cargo.
                       If glfCdCargoAnterior <> snp("cdCargo").Value Then
                           If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                               snpControleQuebra.MoveFirst()
                               Analisar_Quebra_De_Nivel(1)
                           End If
                       End If

                       If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                           Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
                       End If

                       ' Advances the lotação cursor until its code prefix equals the employee's.
                       ' Each row passed or reached goes to the level break analysis. With
                       ' ContratoAtual 0 the loop does not run.
                       Do Until Left(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left(snp("cdLotacao").Value, glfTamanhoMascara) Or ContratoAtual = 0
                           snpControleQuebra.MoveNext()
                           Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                       Loop
                       If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                           Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
                       End If

                       Dim linha As String
                       ' Page jumps happen only when lotação levels are in use.
                       If ContratoAtual > 0 Then
                           If glfSaltarDePagina Then
                               linha = VB6VariantMethods.Chr6(12S)
                               supImprimeLinha(linha)
                               glbSaltouPagina = True
                               glfSaltarDePagina = False
                               glfImprimeCabecalho = True
                           End If
                       End If

                       ' A cancelled report leaves the loop, but the closing totals below are
                       ' still printed.
                       If glbRelatorioCancelado Then Exit Do

                       ' After a page break the column titles and a dash rule are printed;
                       ' otherwise a blank separator. The open lotação names follow, preceded by
                       ' the cargo name when cargo comes first.
                       If glbSaltouPagina Or glfImprimeCabecalho Then
                           If glbSaltouPagina = True Then
                               Mensagem = Space(132)

                               supMontaLinha(Mensagem, "Nome", 4, "E", 1)
                               supMontaLinha(Mensagem, "Matr/Contr", 11, "E", 45)
                               supMontaLinha(Mensagem, "Dt.Admissão", 11, "E", 58)
                               supMontaLinha(Mensagem, "Data Lcto", 11, "E", 72)
                               supMontaLinha(Mensagem, "Data Início", 12, "E", 85)
                               supMontaLinha(Mensagem, "Data Fim", 12, "E", 100)

                               supImprimeLinha(Mensagem)

                               linha = String6(131, "-")

                               supImprimeLinha(linha)
                           End If

                           glfImprimeCabecalho = False
                           If Not glbSaltouPagina Then
                               linha = ""
                               supImprimeLinha(linha)
                           End If
                           glbSaltouPagina = False
                           If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                               If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                   ImprimeNomeLotacoes(ContratoAtual)
                               Else
                                   ImprimeNomeCargo(snp("cdCargo").Value, snp("dsCArgo").Value)
                                   ImprimeNomeLotacoes(ContratoAtual)
                               End If
                           Else
                               ImprimeNomeLotacoes(ContratoAtual)
                           End If
                       Else
                           ' Without a header reprint, the cargo name appears only when
                           ' Analisar_Quebra_De_Cargo flagged a change.
                           If glfQuebrouCargo Then
                               ImprimeNomeCargo(snp("cdCargo").Value, snp("dsCArgo").Value)
                           End If
                       End If

                       Mensagem = Space(132)

                       ' Name, matrícula/contract and admission date print only on the first
                       ' record of a contract. Later illness records of the same contract show
                       ' just their dates, which relies on the ordering keeping them adjacent.
                       If MatriculaAnterior <> snp("cdMatricula").Value & "" Or ContratoAnterior <> snp("Sqcontrato").Value Then
                           supMontaLinha(Mensagem, snp("nmFuncionario").Value, 40, "E", 1)
                           supMontaLinha(Mensagem, Format6(snp("cdMatricula").Value, "@@@@@@-@") & "/" & snp("Sqcontrato").Value, 11, "E", 45)
                           supMontaLinha(Mensagem, Format6(snp("dtAdmissao").Value, "dd/mm/yyyy"), 11, "E", 58)
                           MatriculaAnterior = snp("cdMatricula").Value
                           ContratoAnterior = snp("Sqcontrato").Value
                       End If

                       ' DATA_LANCAMENTO prints as month/year only.
                       supMontaLinha(Mensagem, Format6(snp("DATA_LANCAMENTO").Value, "mm/yyyy"), 11, "E", 74)
                       supMontaLinha(Mensagem, Format6(snp("DATA_INICIO").Value, "dd/mm/yyyy"), 12, "E", 85)
                       supMontaLinha(Mensagem, Format6(snp("DATA_FIM").Value, "dd/mm/yyyy"), 12, "E", 100)

                       supImprimeLinha(Mensagem)

                       ' The count goes to the slot of the current lotação's level; a level beyond
                       ' the array goes to slot 1. For example, a level-3 lotação with slots 0..1
                       ' counts in slot 1.
                       If snpControleQuebra("nrNivel").Value > VB6ArrayMethods.UBound6(glfTabNiveis, 1) Then
                           glfTabNiveis(1).reglidos += 1
                       Else
                           glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                       End If

                       snp.MoveNext()
                   Loop

               Finally
                   snp.Close()
               End Try

               ' Final flush order: close levels down to 1, close the last cargo with code 0, then
               ' close to level 0 so the grand total prints.
               If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                   Analisar_Quebra_De_Nivel(1)
                   Analisar_Quebra_De_Cargo(0)
                   Analisar_Quebra_De_Nivel(0)
               Else
                   Analisar_Quebra_De_Nivel(0)
               End If

               supFinalizaRelatorio()
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally

               ' The temporary work table is removed even when printing failed.
               If obj <> "Funcionario" Then
                   subTabWorkFuncionarioDelecao(obj)
               End If

               Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
           End Try

       End Sub

       Public Sub sbbButtonBar_Limpa()
           Try
               InicializaObjetos()
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       Private Sub cmdSeleciona_Click()
           Try

               ' These flags make the selection form show its cedência, função, date range and
               ' remaining panels; the chosen dates are copied back into the masks afterwards.
               dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
               dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
               dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
               dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
               GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

               mskDataDe.Text = dadosSelecaoFuncionario.dtDe
               mskDataAte.Text = dadosSelecaoFuncionario.dtAte

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       ''' <summary>
       ''' Defaults the period to the first day of the reference month through one month after the
       ''' reference date minus a day. It also turns on inOrganogramaQuebra, which Form_Unload turns
       ''' off.
       ''' </summary>
       Public Sub Form_Load()
           Try

               'inicializando o form
               ajustaPropriedadesPadrao(Form)
               InicializaObjetos()
               dadosSelecaoFuncionario.dtDe = glbDtRef
               mskDataDe.Text = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
               mskDataAte.Text = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
               dadosSelecaoFuncionario.inOrganogramaQuebra = True

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       Public Sub Form_Unload(ByRef Cancel As Short)
           Try
               dadosSelecaoFuncionario.inOrganogramaQuebra = False
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub

       ''' <summary>
       ''' Prints "code - description" and a blank line, using glbSQL as the line buffer, and clears
       ''' glfQuebrouCargo so the name is not repeated.
       ''' </summary>
       Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
           glbSQL = CStr(parcdCargo) & " - " & parDsCargo
           supImprimeLinha(glbSQL, "<N>")
           Dim mensagem As String = ""
           supImprimeLinha(mensagem)
           glfQuebrouCargo = 0
       End Sub

       ''' <summary>
       ''' Prints the names in slots 1..parnivel, each indented by as many spaces as its level; a
       ''' cleared slot has level 0 and an empty name.
       ''' </summary>
       Private Sub ImprimeNomeLotacoes(parnivel As Short)
           Dim ii As Short
           For ii = 1 To parnivel
               glbSQL = String6(glfTabNiveis(ii).Nivel, " ") & glfTabNiveis(ii).nome
               supImprimeLinha(glbSQL, "<N>")
           Next
           Dim mensagem As String = ""
           supImprimeLinha(mensagem)
       End Sub

       ''' <summary>
       ''' Only levels up to nrNivelTotalizacao with a nonzero count print a subtotal. Printing sets
       ''' glfImprimeCabecalho, so the lotação names are reprinted before the next detail line, and
       ''' may request a page jump.
       ''' </summary>
       Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
           If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
               If glfTabNiveis(Nivel).reglidos Then
                   If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina) Then
                       glfSaltarDePagina = True
                   End If
                   glfImprimeCabecalho = True
                   If glfImprimeTotal Then
                       supImprimeLinha("")
                       glfImprimeTotal = False
                   End If
                   supImprimeLinha(glfTabNiveis(Nivel).nome, "<CR>")
                   supImprimeLinha(String6(61, " ") & "Quantidade de funcionários: " & Format6(glfTabNiveis(Nivel).reglidos, "@@@@"))
               End If
           End If
       End Sub

       Private Sub InicializaObjetos()
       End Sub

       ''' <summary>
       ''' ZeraNivel true empties the slot. False fills it from the current lotação row with its
       ''' level equal to the slot index and a name of masked code, "-" and nmLotacao. Both paths
       ''' zero the counters.
       ''' </summary>
       Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
           If ZeraNivel Then
               glfTabNiveis(Nivel).Nivel = 0
               glfTabNiveis(Nivel).cdLotacao = ""
               glfTabNiveis(Nivel).nome = ""
           Else
               glfTabNiveis(Nivel).Nivel = Nivel
               glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
               glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
           End If
           glfTabNiveis(Nivel).ValAtu = 0
           glfTabNiveis(Nivel).reglidos = 0
       End Sub

       Public Sub New(parForm As ISUForm)
           MyBase.New(parForm)
       End Sub

   End Class
