' Loads the records for one export file chosen in a ListView, collects their validation
' criticisms, and then queues and runs that file's transmission block by block.
' iniciarTransferenciaArquivo first fills a parameter object from the form's bimester, competence,
' retroactive-period and management-unit settings. It then opens the DAO matching the file name
' and appends the criticisms to the shared glflistCriticas list. Next it splits the record count
' into blocks of locTamanhoBloco and adds five task rows per block to lstResultado: get token,
' check token state, start transfer, send the block, finish transfer. A second pass runs the
' checked rows for this file in list order and stops at the first step that returns False. Option
' Compare Text makes every string = and Select Case test in this file case-insensitive, and the
' file-name matching depends on that.
Option Compare Text

Imports Torravo.AdmDados.Common
Imports System.Linq
Imports Microsoft.VisualBasic

Imports System.Data.SqlClient
Imports JALTENOR.AR.DAL
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR.Repositorio
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmTransmitirGP
   Inherits System.Windows.Forms.Form

#Region "Métodos"
   ''' <summary>
   ''' Método que carrega o módulo de transmissão dos dados
   ''' </summary>
   Public Sub iniciarTransferenciaArquivo(arquivo As ListViewItem, inicio As Boolean)
      ' One list per export file type. Only the list for the case that matches arquivo.Text is
      ' loaded, and the others stay Nothing. The send loop further down reads its slices from the
      ' list loaded by the same file name, so the two Select Case blocks must keep identical case
      ' labels.
      Dim lstImportarCmpFlhPgto As List(Of ComponenteFolhaPagamento)
      Dim lstImportarServidor As List(Of Servidor)
      Dim lstImportarSituacaoServFlhPgto As List(Of SituacaoServidorFolhaPagamento)
      Dim lstEspecialidade As List(Of Especialidade)
      Dim lstImportarQuadroVagas As List(Of QuadroVagas)
      Dim lstTablela As List(Of DesistenciaPosse)
      Dim lstConcurso As List(Of Concurso)
      Dim lstResultadoConcurso As List(Of ResultadoConcurso)
      Dim lstContratacao As List(Of Contratacao.Contratacao)
      Dim lstTextoJuridico As List(Of TextoJuridico)
      Dim lstArquivoTexto As List(Of ArquivoTexto)
      Dim lstImportarPublicidade As List(Of Publicidade)
      Dim lstImportarDadosVinculoPensionista As List(Of DadosVinculoPensionista)
      Dim lstImportarDadosVinculoInativo As List(Of DadosVinculoInativo)
      Dim listaBancarioProvento As List(Of DadosBancarioCreditoProvento)
      Dim lstImportarDadosFuncionaisAgentePublicoAtivo As List(Of DadosFuncionaisAgentePublicoAtivo)
      Dim lstCargos As List(Of AtualizacaoCargoFuncao)
      Dim lstImportarAdmissaoNomeacao As List(Of AdmissaoNomeacao.AdmissaoNomeacao)
      Dim lstArquivoFisico As List(Of ArquivoFisico)
      Dim lstImportarTerceirizacaoMaoObra As List(Of TerceirizacaoMaoObra.TerceirizacaoMaoObra)

      ' Sets how many blocks are queued. If the file name matches no case it stays 0, so no tasks
      ' are added and nothing is sent.
      Dim qtdeRegistroArquivo As Long = 0
      Dim listaBimestres As New List(Of String)

      ' Each ticked bimester checkbox adds its two-digit code in order "01" to "06". For example,
      ' ticking 2 and 5 gives {"02","05"}, which ObterListaBimestres turns into
      ' Param.ListaBimestres.
      If chkBimestre1.Checked Then listaBimestres.Add("01")
      If chkBimestre2.Checked Then listaBimestres.Add("02")
      If chkBimestre3.Checked Then listaBimestres.Add("03")
      If chkBimestre4.Checked Then listaBimestres.Add("04")
      If chkBimestre5.Checked Then listaBimestres.Add("05")
      If chkBimestre6.Checked Then listaBimestres.Add("06")

      Dim Param As New GPComum.ParametrosMetodoOpen
      ' The combo box index is zero-based, so the first entry becomes bimester 1. With nothing
      ' selected, SelectedIndex is -1 and this stores 0.
      Param.BimestreSelecionado = cboCompetencia.SelectedIndex + 1
      Param.ListaBimestres = GPComum.ParametrosMetodoOpen.ObterListaBimestres(listaBimestres)
      ' The retroactive competence range from the system parameters is copied only when the
      ' retroactive option is ticked. Otherwise those Param fields keep whatever defaults a new
      ' ParametrosMetodoOpen has.
      If chkAdicionarPeriodoRetroativo.Checked Then
         Param.CompetenciaDeRetroativa = clsBO_ParametrosSistema.competenciaDeRetroativo
         Param.CompetenciaAteRetroativa = clsBO_ParametrosSistema.competenciaAteRetroativo
      End If

      Param.LotacoesUG = Lotacoes
      Param.UGSelecionada = clsBO_ParametrosSistema.codigoUnidadeGestoraGP
      If chkAdicionarPeriodoRetroativo.Checked Then
         ' The masked boxes hold only month and year. Prefixing "01/" makes each value day 1 of
         ' that month. The upper bound is then moved to day 1 of the month after the one typed, so
         ' the whole last month falls below it.
         Param.DataReatrotivaDe = "01/" & mskdtDeRetroativo.Text
         Param.DataReatrotivaAte = "01/" & mskdtAteRetroativo.Text
         Param.DataReatrotivaAte = Param.DataReatrotivaAte.AddMonths(1)
      End If

      ' The wait cursor covers the DAO loads, which can be slow. It is reset before the task rows
      ' are built and set again for the sending pass.
      Me.Cursor = Cursors.WaitCursor

      Dim cpf As String = String.Empty
      Dim rg As String = String.Empty
      Dim codigoSetor As String = String.Empty
      Dim matriculaMes As String = String.Empty

      ' CInt throws if the year box is empty or not numeric. That happens before any data is
      ' loaded or any task is queued.
      Dim anoVigencia As Integer = CInt(MaskedTextBoxAno.Text)

      With arquivo
         ' Each case loads one entity type through AdmDadosController.GetDAO(Of T).Open and
         ' records its count. Where a criticism class exists, its results are appended to
         ' glflistCriticas, which keeps growing across calls because it is not cleared here. Param
         ' is new on each call, so EhCargaInicial is set only by the cases that assign it.
         Select Case .Text
            Case "ComponenteFolhaPagamento.txt"

               ' This file is opened with Nothing instead of Param, so the bimester, unit and
               ' retroactive settings built above are not passed to its DAO.
               lstImportarCmpFlhPgto = AdmDadosController.GetDAO(Of ComponenteFolhaPagamento).Open(Nothing)

               qtdeRegistroArquivo = lstImportarCmpFlhPgto.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(ComponenteFolhaPagamentoCritica.ObterCriticas(lstImportarCmpFlhPgto, Param.Ano))

            Case "Servidor.txt"
               ' Three checkboxes feed EhCargaInicial. ckCargaInicial serves the personnel-related
               ' files, ckCargaInicialConcurso serves Especialidade, Concurso and
               ' ResultadoConcurso, and ckCargaInicialCargos serves AtualizacaoCargo.
               Param.EhCargaInicial = ckCargaInicial.Checked

               lstImportarServidor = AdmDadosController.GetDAO(Of Servidor).Open(Param)
               qtdeRegistroArquivo = lstImportarServidor.Count

            Case "SituacaoServidorFolhaPagamento.txt"

               lstImportarSituacaoServFlhPgto = AdmDadosController.GetDAO(Of SituacaoServidorFolhaPagamento).Open(Param)
               qtdeRegistroArquivo = lstImportarSituacaoServFlhPgto.Count

            Case "DadosFolhaPagamento.txt"

               ' listDadosFolhaPagamento is a form-level list. It is opened only while it is
               ' empty, so once filled it is reused here and by the DadoBancarioCreditoProvento
               ' case without reloading.
               If listDadosFolhaPagamento.Count = 0 Then
                  listDadosFolhaPagamento = AdmDadosController.GetDAO(Of DadosFolhaPagamento.FolhaPagamento).Open(Param)
               End If

               qtdeRegistroArquivo = listDadosFolhaPagamento.Count

            Case "Especialidade.txt"
               Param.EhCargaInicial = ckCargaInicialConcurso.Checked

               lstEspecialidade = AdmDadosController.GetDAO(Of Especialidade).Open(Param)

               qtdeRegistroArquivo = lstEspecialidade.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(EspecialidadeCritica.ObterCriticas(lstEspecialidade))

            Case "QuadroVagas.txt"

               lstImportarQuadroVagas = AdmDadosController.GetDAO(Of QuadroVagas).Open(Param)

               qtdeRegistroArquivo = lstImportarQuadroVagas.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(QuadroVagasCritica.ObterCriticas(lstImportarQuadroVagas))

            Case "DesistenciaPosse.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked

               lstTablela = AdmDadosController.GetDAO(Of DesistenciaPosse).Open(Param)

               qtdeRegistroArquivo = lstTablela.Count

            Case "Concurso.txt"
               Param.EhCargaInicial = ckCargaInicialConcurso.Checked

               lstConcurso = AdmDadosController.GetDAO(Of Concurso).Open(Param)

               qtdeRegistroArquivo = lstConcurso.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(ConcursoCritica.ObterCriticas(lstConcurso))

            Case "ResultadoConcurso.txt"
               Param.EhCargaInicial = ckCargaInicialConcurso.Checked

               lstResultadoConcurso = AdmDadosController.GetDAO(Of ResultadoConcurso).Open(Param)

               qtdeRegistroArquivo = lstResultadoConcurso.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(ResultadoConcursoCritica.ObterCriticas(lstResultadoConcurso))

            Case "Contratacao.txt"
               lstContratacao = AdmDadosController.GetDAO(Of Contratacao.Contratacao).Open(Param)

               qtdeRegistroArquivo = lstContratacao.Count

               glflistCriticas.AddRange(Contratacao.ContratacaoCritica.ObterCriticas(lstContratacao))

            Case "AtualizacaoCargo.txt"
               Param.EhCargaInicial = ckCargaInicialCargos.Checked

               lstCargos = AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(Param)

               qtdeRegistroArquivo = lstCargos.Count

               'Retira da lista principal quando possui o Enum criticado
               glflistCriticas.AddRange(AtualizacaoCargoFuncaoCritica.ObterCriticas(lstCargos))

            Case "TextoJuridico.txt"
               lstTextoJuridico = AdmDadosController.GetDAO(Of TextoJuridico).Open(Param)

               qtdeRegistroArquivo = lstTextoJuridico.Count

               glflistCriticas.AddRange(TextoJuridicoCritica.ObterCriticas(lstTextoJuridico))

            Case "ArquivoTexto.txt"
               ' The physical-file list is loaded and criticized first, then the text-file list.
               ' The second count overwrites the first, so the number of blocks comes only from
               ' ArquivoTexto records. The physical files go out separately through
               ' enviarArquivoFisico after this Select.
               lstArquivoFisico = AdmDadosController.GetDAO(Of ArquivoFisico).Open(Param)

               qtdeRegistroArquivo = lstArquivoFisico.Count

               glflistCriticas.AddRange(ArquivoFisicoCritica.ObterCriticas(lstArquivoFisico))

               lstArquivoTexto = AdmDadosController.GetDAO(Of ArquivoTexto).Open(Param)

               qtdeRegistroArquivo = lstArquivoTexto.Count

               glflistCriticas.AddRange(ArquivoTextoCritica.ObterCriticas(lstArquivoTexto))

            Case "Publicidade.txt"
               lstImportarPublicidade = AdmDadosController.GetDAO(Of Publicidade).Open(Param)

               qtdeRegistroArquivo = lstImportarPublicidade.Count

               glflistCriticas.AddRange(PublicidadeCritica.ObterCriticas(lstImportarPublicidade))

            Case "DadosVinculoPensionista.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked
               lstImportarDadosVinculoPensionista = AdmDadosController.GetDAO(Of DadosVinculoPensionista).Open(Param)

               qtdeRegistroArquivo = lstImportarDadosVinculoPensionista.Count

               glflistCriticas.AddRange(DadosVinculoPensionistaCritica.ObterCriticas(lstImportarDadosVinculoPensionista))

            Case "DadosVinculoInativo.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked
               lstImportarDadosVinculoInativo = AdmDadosController.GetDAO(Of DadosVinculoInativo).Open(Param)

               qtdeRegistroArquivo = lstImportarDadosVinculoInativo.Count

               glflistCriticas.AddRange(DadosVinculoInativoCritica.ObterCriticas(lstImportarDadosVinculoInativo))

            Case "DadosFuncionaisAgentePublicoAtivo.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked
               lstImportarDadosFuncionaisAgentePublicoAtivo = AdmDadosController.GetDAO(Of DadosFuncionaisAgentePublicoAtivo).Open(Param)

               qtdeRegistroArquivo = lstImportarDadosFuncionaisAgentePublicoAtivo.Count

               glflistCriticas.AddRange(DadosFuncionaisAgentePublicoAtivoCritica.ObterCriticas(lstImportarDadosFuncionaisAgentePublicoAtivo, Param.Ano))

            Case "AdmissaoNomeacao.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked

               lstImportarAdmissaoNomeacao = AdmDadosController.GetDAO(Of AdmissaoNomeacao.AdmissaoNomeacao).Open(Param)

               qtdeRegistroArquivo = lstImportarAdmissaoNomeacao.Count

               Dim lstcrticas As New List(Of Critica.Critica)
               ' Besides the records and year, the admission criticisms receive the selected
               ' bimesters and the retroactive competence range, which are empty or default when
               ' the retroactive option is unticked.
               lstcrticas = AdmissaoNomeacao.AdmissaoNomeacaoCritica.ObterCriticas(lstImportarAdmissaoNomeacao, Param.Ano, Param.ListaBimestres, Param.CompetenciaDeRetroativa, Param.CompetenciaAteRetroativa)

               glflistCriticas.AddRange(lstcrticas)

            Case "TerceirizacaoMaoObra.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked
               lstImportarTerceirizacaoMaoObra = AdmDadosController.GetDAO(Of TerceirizacaoMaoObra.TerceirizacaoMaoObra).Open(Param)

               qtdeRegistroArquivo = lstImportarTerceirizacaoMaoObra.Count

               glflistCriticas.AddRange(TerceirizacaoMaoObra.TerceirizacaoMaoObraCritica.ObterCriticas(lstImportarTerceirizacaoMaoObra))

            Case "DadoBancarioCreditoProvento.txt"
               Param.EhCargaInicial = ckCargaInicial.Checked
               ' The bank-credit records need the payroll data. The cached payroll list is loaded
               ' if still empty and handed to the DAO through Param.LstDadosFolhaPagamento before
               ' the bank-credit records are opened.
               If listDadosFolhaPagamento.Count = 0 Then
                  listDadosFolhaPagamento = AdmDadosController.GetDAO(Of DadosFolhaPagamento.FolhaPagamento).Open(Param)
               End If
               Param.LstDadosFolhaPagamento = listDadosFolhaPagamento
               listaBancarioProvento = AdmDadosController.GetDAO(Of DadosBancarioCreditoProvento).Open(Param)

               qtdeRegistroArquivo = listaBancarioProvento.Count

               glflistCriticas.AddRange(DadosBancarioCreditoPagamentoCritica.ObterCriticas(listaBancarioProvento))
         End Select
      End With

      ' Under Option Compare Text this matches "ArquivoTexto.txt" despite the different case. The
      ' physical files are therefore sent once, before any block tasks for the text records are
      ' queued.
      If arquivo.Text = "ArquivoTexto.Txt" Then
         enviarArquivoFisico(lstArquivoFisico)
      End If

      ' The "/" operator divides as floating point, and Ceiling rounds any partial block up. For
      ' example, 2500 records with a block size of 1000 give 2.5, which becomes 3 blocks, and 0
      ' records give 0 blocks.
      Dim TotalBloco As Long = CLng(Math.Ceiling(qtdeRegistroArquivo / locTamanhoBloco))

      ' The result list is cleared only when this call starts a run. Later calls for other files
      ' add their rows beside earlier ones, and the sending filter below keeps the files apart.
      If inicio Then
         lstResultado.Items.Clear()
      End If

      ' Each block gets five rows in the exact order they must run, because the loop below
      ' executes rows in list order. Format pads the block number, so block 7 appears as "Bloco:
      ' 0007".
      For count As Long = 1 To TotalBloco

         AdicionaTarefa("Bloco: " & Format(count, "0000") & " - Obter Token", "obterToken", CInt(count), arquivo.Text)

         AdicionaTarefa("Bloco: " & Format(count, "0000") & " - Obter Situação Token", "obterSituacaoToken", CInt(count), arquivo.Text)

         AdicionaTarefa("Bloco: " & Format(count, "0000") & " - Iniciar Transferência", "iniciarTransferencia", CInt(count), arquivo.Text)

         ' The method name here is "enviar" plus the file name. The Case "enviar" & arquivo.Text
         ' branch below matches that composed name, and subitem 1 of the file row supplies the
         ' display label.
         AdicionaTarefa("Bloco: " & Format(count, "0000") & " - Enviar " & arquivo.SubItems(1).Text, "enviar" & arquivo.Text, CInt(count), arquivo.Text)

         AdicionaTarefa("Bloco: " & Format(count, "0000") & " - Finalizar Transferência", "finalizarTransferencia", CInt(count), arquivo.Text)

      Next count

      Me.Cursor = Cursors.Default

      ' The report text is started with the start time, and the finish time is appended after the
      ' sending loop ends.
      Dim obsResultado As String = vbNewLine & vbNewLine & "RESULTADO DA OPERAÇÃO: " & vbNewLine & vbNewLine
      obsResultado &= vbTab & "Hora de Início: " & Format(Now(), "dd/MM/yyyy HH:mm:ss") & vbNewLine
      obsResultado &= vbTab & "Hora de Término: "

      Me.Cursor = Cursors.WaitCursor

      Dim blocoAtual As Long = 0
      Dim operacaoErro As Boolean = False
      ' arquivoJaEnviado is a form-level flag reset for each file. If any step sets it True, the
      ' remaining rows are still visited but no longer executed or counted.
      arquivoJaEnviado = False

      ' Only checked rows run. A row is picked when its subitem 2 equals this file name and its
      ' text equals the upper-cased name, and Option Compare Text makes both tests ignore case.
      ' Subitem 3 holds the step name and subitem 4 the block number.
      For Each item As ListViewItem In lstResultado.Items.Cast(Of Object)().Where(Function(i) i.Checked AndAlso i.SubItems(2).Text = arquivo.Text AndAlso i.Text = arquivo.Text.ToUpper)
         If Not arquivoJaEnviado Then
            item.Selected = True
            ' Each step returns a Boolean. Exit For at the first False skips every later step and
            ' block for this file, so a failed token or transfer start leaves no send attempted
            ' for that block or any later one.
            Select Case item.SubItems(3).Text
               Case "obterToken"
                  If Not obterToken(item, arquivo.Text) Then
                     Exit For
                  End If

               Case "obterSituacaoToken"
                  If Not obterSituacaoToken(item, arquivo.Text) Then
                     Exit For
                  End If

               Case "iniciarTransferencia"
                  If Not iniciarTransferencia(item, arquivo.Text) Then
                     Exit For
                  End If

               ' No cancel row is queued by this method. This branch runs only if such a row for
               ' this file is already checked in the list.
               Case "cancelarTransferencia"
                  If Not cancelarTransferencia(item, arquivo.Text) Then
                     Exit For
                  End If

               Case "finalizarTransferencia"
                  If Not finalizarTransferencia(item, arquivo.Text) Then
                     Exit For
                  End If

               Case "enviar" & arquivo.Text
                  Select Case arquivo.Text
                     Case "ComponenteFolhaPagamento.txt"

                        ' Subitem 4 holds the one-based block number, so n * size - size is (n -
                        ' 1) * size. For example, block 3 with a block size of 500 starts at 1000
                        ' and takes records 1000 to 1499. The last block takes whatever remains,
                        ' and every send branch below slices its list the same way.
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstCmpFolhaPagamento As List(Of ComponenteFolhaPagamento) = lstImportarCmpFlhPgto.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarComponenteFolhaPagamento(item, CInt(item.SubItems(4).Text), lstCmpFolhaPagamento) Then
                           Exit For
                        End If

                     Case "Servidor.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarServi As List(Of Servidor) = lstImportarServidor.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarServidor(item, CInt(item.SubItems(4).Text), lstImportarServi) Then
                           Exit For
                        End If

                     Case "SituacaoServidorFolhaPagamento.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarSiSerFlhPgto As List(Of SituacaoServidorFolhaPagamento) = lstImportarSituacaoServFlhPgto.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarSituacaoServidorFolhaPagamento(item, CInt(item.SubItems(4).Text), lstImportarSiSerFlhPgto) Then
                           Exit For
                        End If

                     Case "DadosFolhaPagamento.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        ' The slice comes from the form-level payroll list loaded or reused in the
                        ' first Select, not from a local list.
                        Dim listFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento) = listDadosFolhaPagamento.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarDadosFolhaPagamento(item, CInt(item.SubItems(4).Text), listFolhaPagamento) Then
                           Exit For
                        End If

                     Case "Especialidade.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarEspecialidade As List(Of Especialidade) = lstEspecialidade.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarEspecialidade(item, CInt(item.SubItems(4).Text), lstImportarEspecialidade) Then
                           Exit For
                        End If

                     Case "QuadroVagas.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarQuadroVagas_bloco As List(Of QuadroVagas) = lstImportarQuadroVagas.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarQuadroVagas(item, CInt(item.SubItems(4).Text), lstImportarQuadroVagas_bloco) Then
                           Exit For
                        End If

                     Case "DesistenciaPosse.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportar As List(Of DesistenciaPosse) = lstTablela.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarDesistenciaPosse(item, CInt(item.SubItems(4).Text), lstImportar) Then
                           Exit For
                        End If

                     Case "Concurso.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarConcurso As List(Of Concurso) = lstConcurso.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarConcurso(item, CInt(item.SubItems(4).Text), lstImportarConcurso) Then
                           Exit For
                        End If

                     Case "ResultadoConcurso.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarResultadoConcurso As List(Of ResultadoConcurso) = lstResultadoConcurso.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarResultadoConcurso(item, CInt(item.SubItems(4).Text), lstImportarResultadoConcurso) Then
                           Exit For
                        End If

                     Case "TextoJuridico.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarTextoJuridico As List(Of TextoJuridico) = lstTextoJuridico.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviartextoJuridico(item, CInt(item.SubItems(4).Text), lstImportarTextoJuridico) Then
                           Exit For
                        End If

                     Case "ArquivoTexto.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        ' Only the text records are sliced here. The physical-file list was
                        ' already sent as a whole before the tasks were queued.
                        Dim lstImportarArquivoTexto As List(Of ArquivoTexto) = lstArquivoTexto.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarArquivoTexto(item, CInt(item.SubItems(4).Text), lstImportarArquivoTexto) Then
                           Exit For
                        End If

                     Case "Publicidade.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstImportarPublicidade_bloco As List(Of Publicidade) = lstImportarPublicidade.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarPublicidade(item, CInt(item.SubItems(4).Text), lstImportarPublicidade_bloco) Then
                           Exit For
                        End If

                     Case "DadosVinculoPensionista.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstDadosVinculoPensionista As List(Of DadosVinculoPensionista) = lstImportarDadosVinculoPensionista.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarDadosVinculoPensionista(item, CInt(item.SubItems(4).Text), lstDadosVinculoPensionista) Then
                           Exit For
                        End If

                     Case "DadosVinculoInativo.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstDadosVinculoInativo As List(Of DadosVinculoInativo) = lstImportarDadosVinculoInativo.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarDadosVinculoInativo(item, CInt(item.SubItems(4).Text), lstDadosVinculoInativo) Then
                           Exit For
                        End If

                     Case "DadosFuncionaisAgentePublicoAtivo.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstDadosFuncionais As List(Of DadosFuncionaisAgentePublicoAtivo) = lstImportarDadosFuncionaisAgentePublicoAtivo.Skip(startIndex).Take(locTamanhoBloco).ToList()

                        If Not enviarDadosFuncionaisAgentePublicoAtivo(item, CInt(item.SubItems(4).Text), lstDadosFuncionais) Then
                           Exit For
                        End If

                     Case "AdmissaoNomeacao.txt"

                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim lstAdmissao As List(Of AdmissaoNomeacao.AdmissaoNomeacao) = lstImportarAdmissaoNomeacao.Skip(startIndex).Take(locTamanhoBloco).ToList()

                        If Not enviarDadosAdmissaoNomeacao(item, CInt(item.SubItems(4).Text), lstAdmissao) Then
                           Exit For
                        End If

                     Case "Contratacao.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim listContratacao As List(Of Contratacao.Contratacao) = lstContratacao.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarContratacao(item, CInt(item.SubItems(4).Text), listContratacao) Then
                           Exit For
                        End If
                     Case "AtualizacaoCargo.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim listCargo As List(Of AtualizacaoCargoFuncao) = lstCargos.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarAtualizacaoCargo(item, CInt(item.SubItems(4).Text), listCargo) Then
                           Exit For
                        End If

                     Case "TerceirizacaoMaoObra.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        Dim listTerceirizacaoMaoObra As List(Of TerceirizacaoMaoObra.TerceirizacaoMaoObra) = lstImportarTerceirizacaoMaoObra.Skip(startIndex).Take(locTamanhoBloco).ToList

                        If Not enviarDadosTerceirizacaoMaoObra(item, CInt(item.SubItems(4).Text), listTerceirizacaoMaoObra) Then
                           Exit For
                        End If

                     Case "DadoBancarioCreditoProvento.txt"
                        Dim startIndex As Integer = CInt(item.SubItems(4).Text * locTamanhoBloco - locTamanhoBloco)
                        ' The bank-credit slice uses the list returned by the DAO that was given
                        ' the cached payroll data.
                        Dim listBancarioProvento As List(Of DadosBancarioCreditoProvento) = listaBancarioProvento.Skip(startIndex).Take(locTamanhoBloco).ToList()

                        If Not enviarDadosBancarioCreditoProvento(item, CInt(item.SubItems(4).Text), listBancarioProvento) Then
                           Exit For
                        End If

                  End Select

            End Select

            ' Counts only the rows that actually ran while arquivoJaEnviado was False, whatever
            ' their step type.
            blocoAtual += 1
         End If

      Next item

      ' Restores the normal cursor after the sending pass, whether it ran every row or stopped
      ' early with Exit For.
      Me.Cursor = Cursors.Default

      obsResultado &= Format(Now(), "dd/MM/yyyy HH:mm:ss")

      ' quantidade briefly holds the number of rows run, then is replaced by the total row count
      ' of lstResultado, which includes rows of other files from earlier calls.
      Dim quantidade As Long = blocoAtual
      quantidade = lstResultado.Items.Count

   End Sub

#End Region

End Class
