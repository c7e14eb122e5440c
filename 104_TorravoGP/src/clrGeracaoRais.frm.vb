' Writes the closing type-9 record of a fixed-width output file, builds a temporary work table of
' branch transfers for the generation year, checks the date and option fields of the form, and
' looks up neighbourhood, street, schooling level and database version values. The trailer and
' work-table routines read shared module state: glfNroSequencia, glfdetalhe, the two record
' totals, glfDtInicio and the file already open as number 1. The lookup functions query either the
' company database or the destination database, chosen by glfInEmpresaAgrupada with the current
' snpRAIS row, or by glfAcessaDestino. Each Leave handler applies its checks in order and stops at
' the first one that fails, sending focus back to the field.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoRais
Inherits SULibrary.SUControlador


'---------------------------------------------------------------------------------------
' Objeto: snpRais
' Finalidade: Variaveis Globais usadas no programa listado


'prototype for control chkGenerico

'prototype for control sbbButtonBar

'prototype for control chkinEncerramento

'prototype for control mskDtEncerramento

'prototype for control mskCREA

'prototype for control mskDtGeracao

'prototype for control optRetificacao

'prototype for control mskdtRetificacao

'prototype for control optPrimeira

Private Sub MontaRegistro_9()

   ' Builds the trailer record in a string of blanks of the full record length and overwrites
   ' fixed positions with Mid, so every byte not set stays a space.
   Dim lcBrancos As String

   ' With chkGenerico checked the record is 428 characters, otherwise 584; every position written
   ' below must fit inside the shorter length.
   If chkGenerico.Value = 1 Then
      lcBrancos = Space(428)
   Else
      lcBrancos = Space(584)
   End If

   'Monta o Final do Arquivo
   Mid(lcBrancos, 1, 6) = VB6Methods.Format6(glfNroSequencia, "000000", 0, 0)
   ' Positions 7 to 22 are copied unchanged from the last detail record held in glfdetalhe, so the
   ' trailer repeats that record's identifying fields; glfdetalhe must already hold a built
   ' record.
   Mid(lcBrancos, 7, 14) = Mid(glfdetalhe, 7, 14)
   Mid(lcBrancos, 21, 2) = Mid(glfdetalhe, 21, 2)
   Mid(lcBrancos, 23, 1) = "9"
   ' Both totals are zero-padded to six digits, e.g. glfTotReg_1 = 152 gives "000152" at positions
   ' 24 to 29 and glfTotReg_2 fills 30 to 35.
   Mid(lcBrancos, 24, 6) = VB6Methods.Format6(glfTotReg_1, "000000", 0, 0)
   Mid(lcBrancos, 30, 6) = VB6Methods.Format6(glfTotReg_2, "000000", 0, 0)

   ' Blanks the filler from position 36 to the record end: 36 + 393 - 1 = 428 for the short
   ' layout; for the long one 36 + 515 - 1 = 550, and positions 551 to 584 are already spaces from
   ' Space(584).
   If chkGenerico.Value = 1 Then
      Mid(lcBrancos, 36, 393) = Space(393)
   Else
      Mid(lcBrancos, 36, 515) = Space(515)
   End If

   On Error GoTo L_clrGeracaoRais_2

L_clrGeracaoRais_2:

   ' Clears any earlier error so the check below reflects only the write to file number 1.
   Err.Number = 0

   ' File number 1 must already be open for output before this routine runs.
   VB6FileMethods.FilePrintLine6(1, New Object() {lcBrancos})

   If Err.Number > 0 Then
      ' Only error 68 produces a message; any other error number passes without notice.
      Select Case Err.Number
         Case 68
            Call supSMsgBox("O disco do drive selecionado não está disponível.", vbCritical)
      End Select
   End If

   ' Sets the flag to -1, which is True in VB, after the write attempt, including when error 68
   ' was reported.
   glfReg_9_Gravado = -1

End Sub

''' <summary>
''' Builds a work table of type "F" transfers, then fills in each row's destination branch,
''' admission date, termination date and current branch.
''' </summary>
Private Sub PreparaTranferencia()

   ' Timer gives seconds since midnight, so a run at 10:00:00 yields the table name
   ' "RAISWork036000"; the name lives in glfTabelaWorkTranf for later use.
   glfTabelaWorkTranf = "RAISWork" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

   'cria uma tabela temporaria apenas com as transferencias do ano da geração (Inicial e Final)
   'chamada de tabela
   If supCreateRecordset(String.Format("SELECT HistoricoLotacao.* into {0} 
                         FROM HistoricoLotacao
                        WHERE HistoricoLotacao.TpTransferencia =  ""F""
                          AND Year(dtTransferencia) IN({1},{2})
                          AND EXISTS (
                                        SELECT nrmatricula 
                                          FROM RAIS 
                                         WHERE RAIS.nrmatricula = HistoricoLotacao.CdMatricula
                                           AND RAIS.sqContrato  = HistoricoLotacao.sqContrato
                                     )", glfTabelaWorkTranf, Year(VB6Methods.CDate6(glfDtInicio)), Year(VB6Methods.CDate6(glfDtInicio)) + 1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = True Then

      'Cria o campo para gravar o CdFilial da tabela temporário
      If Not AuditaBaseDados("GP", glfTabelaWorkTranf, "cdFilial", " ", False) Then
         ' Each extra column is added only when AuditaBaseDados reports it missing, then set to 0
         ' for every row; if that initial UPDATE fails the routine jumps to its end and the loop
         ' never runs.
         Call supCreateRecordset(String.Format("ALTER TABLE {0} ADD cdFilial SMALLINT NULL", glfTabelaWorkTranf), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
         If Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET cdFilial = 0", glfTabelaWorkTranf), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo L_clrGeracaoRais_3
         End If
      End If

      'Cria o campo para gravar o CdFilial Destino do RAIS da tabela temporário
      If Not AuditaBaseDados("GP", glfTabelaWorkTranf, "cdFilialDestino", " ", False) Then
         Call supCreateRecordset(String.Format("ALTER TABLE {0} ADD cdFilialDestino SMALLINT NULL", glfTabelaWorkTranf), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
         If Not supCreateRecordset(String.Format("UPDATE {0} SET cdFilialDestino = 0", glfTabelaWorkTranf), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo L_clrGeracaoRais_3
         End If
      End If

      'Cria o Campo Para Gravar a Data de Admissão do Funcionário do RAIS
      If Not AuditaBaseDados("GP", glfTabelaWorkTranf, "dtAdmissao", " ", False) Then
         ' A failure to add either date column only sets glbRelatorioCancelado; the routine still
         ' goes on to the loop.
         If Not supCreateRecordset(String.Format("ALTER TABLE {0} ADD dtAdmissao DATETIME NULL", glfTabelaWorkTranf), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
         End If
      End If

      'Cria o Campo Para Gravar a Data da Rescisão no Calculo do Funcionário do Rais
      If Not AuditaBaseDados("GP", glfTabelaWorkTranf, "dtCalcRescisao", " ", False) Then
         If Not supCreateRecordset(String.Format("ALTER TABLE {0} ADD dtCalcRescisao DATETIME NULL", glfTabelaWorkTranf), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
         End If
      End If

      'Ordena por´Matricula e Senão por sqcontrato, e Senão por DtTransferencia
      If Not supCreateRecordset(String.Format("SELECT  * 
                     FROM {0} 
                 ORDER BY cdMatricula, sqContrato, dtTransferencia", glfTabelaWorkTranf), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpww) Then
         ' The ordering by matricula, contract and transfer date is what the loop walks through
         ' one row at a time.
         GoTo L_clrGeracaoRais_3
      End If

      ' For each transfer row, looks for the next later "F" transfer of the same matricula and
      ' contract to decide where the employee went.
      Do Until snpww.EOF

         'Monta Query
         If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                         FROM HistoricoLotacao
                        WHERE CdMatricula      = {0} 
                          AND SqContrato       = {1}
                          AND DtTransferencia  > #{2}# 
                          AND (TpTransferencia = ""{3}"") ORDER BY DtTransferencia ", snpww("cdMatricula").Value, snpww("sqContrato").Value, VB6Methods.Format6(snpww("DtTransferencia").Value, "mm/dd/yyyy", 0, 0), supDuplicaAspas("F")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTransfer) Then
         End If

         'Verifica se o funcionário foi transferido
         If Not snpTransfer.EOF Then
            'Grava o codigo de filial Destino
            If Not supCreateRecordset(String.Format("UPDATE {0} 
                              SET cdFilialDestino = {1}
                            WHERE cdmatricula     = {2}
                              AND sqContrato      = {3}
                              AND DtTransferencia = #{4}# ", _
                                         glfTabelaWorkTranf, _
                                         snpTransfer("CdFilialTransf").Value, _
                                         snpTransfer("cdMatricula").Value, _
                                         snpTransfer("sqContrato").Value, _
                                         VB6Methods.Format6(snpww("DtTransferencia").Value, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

            End If
         Else

            'Grava o codigo de filial Destino
            If Not supCreateRecordset(String.Format("UPDATE {0} 
                              SET cdFilialDestino = {1}
                            WHERE cdmatricula     = {2}
                              AND sqContrato      = {3}
                              And DtTransferencia = #{4}# ", _
                                         glfTabelaWorkTranf, _
                                         BuscaInformacaoFuncionario(snpww("cdMatricula").Value, snpww("sqContrato").Value, "cdFilial"), _
                                         snpww("cdMatricula").Value, snpww("sqContrato").Value, _
                                         VB6Methods.Format6(snpww("DtTransferencia").Value, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

            End If
         End If

         'Pega a Data de admissão do trabalhador
         glbItemSelect = BuscaInformacaoFuncionario(snpww("cdMatricula").Value, snpww("sqContrato").Value, "dtAdmissao")
         ' These UPDATEs match on matricula and contract only, so every work-table row of that
         ' employee is rewritten once per row of theirs; dates go in mm/dd/yyyy between #
         ' delimiters.
         If Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET dtAdmissao  = #{1}# 
                        WHERE cdmatricula =  {2}
                          AND sqContrato  =  {3}", _
                                      glfTabelaWorkTranf, _
                                      VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0), _
                                      snpww("cdMatricula").Value, _
                                      snpww("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

         End If

         'Pega a Data de Rescisão no calculo do trabahador
         glbItemSelect = BuscaInformacaoFuncionario(snpww("cdMatricula").Value, snpww("sqContrato").Value, "dtCalcRescisao")
         ' The termination date is written only when the looked-up value is a valid date, so rows
         ' without one keep a null dtCalcRescisao.
         If VB6Methods.IsDate6(glbItemSelect) Then
            If Not supCreateRecordset(String.Format("UPDATE {0} 
                              SET dtCalcRescisao = #{1}# 
                            WHERE cdmatricula    = {2}
                              AND sqContrato     = {3}", _
                                         glfTabelaWorkTranf, _
                                         VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0), _
                                         snpww("cdMatricula").Value, _
                                         snpww("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

            End If
         End If

         'Pega o codigo da Filial do Funcionário
         glbItemSelect = BuscaInformacaoFuncionario(snpww("cdMatricula").Value, snpww("sqContrato").Value, "cdFilial")
         If Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET cdFilial    = {1}
                        WHERE cdmatricula = {2}
                          AND sqContrato  = {3}", _
                                      glfTabelaWorkTranf, _
                                      glbItemSelect, _
                                      snpww("cdMatricula").Value, _
                                      snpww("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
         End If
         ' The loop ends when snpww reaches EOF; the recordset is closed only on this path, not
         ' when an earlier step jumps to the label.
         snpww.MoveNext()
      Loop
      snpww.Close()
   End If

L_clrGeracaoRais_3:

End Sub

''' <summary>
''' Copies chkinEncerramento.Value into a local Boolean inside a Try, and any conversion error goes
''' to supTrataErro.
''' </summary>
Public Sub mskDtEncerramento_Enter()

   Dim lcBln As Boolean

   Try

      lcBln = chkinEncerramento.Value

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

Public Sub mskDtEncerramento_Leave()

   Try

      ' The closing date is checked only while chkinEncerramento is checked (value 1).
      If chkinEncerramento.Value <> 1 Then Exit Sub
      If Not supValidaCampo(mskDtEncerramento) Then Exit Sub
      If Not supCampoPreenchido(mskDtEncerramento) Then Exit Sub

      If Not VB6Methods.IsDate6(mskDtEncerramento.Text) Then
         Call supSMsgBox("Data inválida " & mskDtEncerramento.Text & ".", vbExclamation)
         Call supVoltaCampo(mskDtEncerramento)
         Exit Sub
      End If

      ' Now keeps its time of day, so a date typed as today converts to midnight and passes, while
      ' tomorrow's date is rejected.
      If VB6Methods.CDate6(mskDtEncerramento.Text) > VB6Methods.CDate6(Now) Then
         Call supSMsgBox("Data de Retificação > Data de Hoje.", vbExclamation)
         Call supVoltaCampo(mskDtEncerramento)
         Exit Sub
      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub
''' <summary>
''' Fills an empty generation date with today's date in dd/mm/yyyy when the field gets focus, and
''' leaves any typed value untouched.
''' </summary>
Public Sub mskDtGeracao_Enter()

   Try

      If mskDtGeracao.Text = "" Then
         mskDtGeracao.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

''' <summary>
''' Rules run in order: field validation, field filled, a real date, then not later than now; each
''' failure after the first two shows a message and returns focus.
''' </summary>
Public Sub mskDtGeracao_Leave()

   Try

      If Not supValidaCampo(mskDtGeracao) Then Exit Sub
      If Not supCampoPreenchido(mskDtGeracao) Then Exit Sub

      If Not VB6Methods.IsDate6(mskDtGeracao.Text) Then
         Call supSMsgBox("Data inválida " & mskDtGeracao.Text & ".", vbExclamation)
         Call supVoltaCampo(mskDtGeracao)
         Exit Sub
      End If

      If VB6Methods.CDate6(mskDtGeracao.Text) > VB6Methods.CDate6(Now) Then
         Call supSMsgBox("Data de Geração > Data de Hoje.", vbExclamation)
         Call supVoltaCampo(mskDtGeracao)
         Exit Sub
      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

''' <summary>
''' The default of today's date is filled in only when the first-submission option is not selected
''' and the field is empty.
''' </summary>
Public Sub mskdtRetificacao_Enter()

   Try

      If Not supValidaCampo(mskdtRetificacao) Then Exit Sub

      If optPrimeira.Value Then Exit Sub

      If mskdtRetificacao.Text = "" Then

         mskdtRetificacao.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

''' <summary>
''' Checks the rectification date only while optRetificacao is selected, with the same order of
''' rules as the other date fields.
''' </summary>
Public Sub mskdtRetificacao_Leave()

   Try

      If Not supValidaCampo(mskdtRetificacao) Then Exit Sub
      If Not optRetificacao.Value Then Exit Sub
      If Not supCampoPreenchido(mskdtRetificacao) Then Exit Sub

      If Not VB6Methods.IsDate6(mskdtRetificacao.Text) Then
         Call supSMsgBox("Data inválida " & mskdtRetificacao.Text & ".", vbExclamation)
         Call supVoltaCampo(mskdtRetificacao)
         Exit Sub
      End If

      If VB6Methods.CDate6(mskdtRetificacao.Text) > VB6Methods.CDate6(Now) Then
         Call supSMsgBox("Data de Retificação maior que a data atual.", vbExclamation)
         Call supVoltaCampo(mskdtRetificacao)
         Exit Sub
      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub


''' <summary>
''' Does nothing when focus moves straight to optRetificacao, so moving between the two options does
''' not clear the dependent fields before the choice is made.
''' </summary>
Public Sub optPrimeira_Leave()

   Try

      If Me.Form.ActiveControl6 Is optRetificacao Then Exit Sub
      If Not supValidaCampo(optPrimeira) Then Exit Sub

      ' When rectification is not chosen, the rectification date and mskCREA are emptied and
      ' disabled.
      If Not optRetificacao.Value Then
         Call mskdtRetificacao.Clear()
         mskdtRetificacao.Enabled = False
         Call mskCREA.Clear()
         mskCREA.Enabled = False
      End If

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

Public Sub optRetificacao_Leave()

   Try

      ' Skips when focus moves to optPrimeira, matching the guard in optPrimeira_Leave.
      If Me.Form.ActiveControl6 Is optPrimeira Then Exit Sub
      If Not supValidaCampo(optRetificacao) Then Exit Sub

      ' Choosing rectification enables its date and mskCREA; otherwise both are cleared and
      ' disabled again.
      If optRetificacao.Value Then
         mskdtRetificacao.Enabled = True
         mskCREA.Enabled = True
      Else

         Call mskdtRetificacao.Clear()
         mskdtRetificacao.Enabled = False
         Call mskCREA.Clear()
         mskCREA.Enabled = False

      End If

      ' Refreshes the Grava button after the option change using supPermiteGravacao for the form.
      sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

   Catch ex As Exception

      Call supTrataErro(Err, Nothing)

   End Try

End Sub

''' <summary>
''' Returns the neighbourhood name for the given country, state, municipality and code, or an empty
''' string when the query fails or finds no row.
''' </summary>
Private Function ProcuraBairro(PPais As Short, PUF As Short, PMunicipio As Long, PBairro As Short) As String

   Dim snpBairro As VBLibrary.DAORecordset
   Dim lcComando As String

   ProcuraBairro = ""

   lcComando = String.Format("SELECT NmBairro 
                         FROM Bairro 
                        WHERE cdPais      = {0}
                          AND cdUF        = {1}
                          AND cdMunicipio = {2}
                          AND cdBairro    = {3}", PPais, PUF, PMunicipio, PBairro)

   ' In a grouped company the database follows the current snpRAIS row: its own company's rows use
   ' glbDataBaseEmpresa and other companies' rows use the destination database, so snpRAIS must be
   ' positioned on a row.
   If glfInEmpresaAgrupada = True Then

      If snpRAIS("cdEmpresa").Value = glbCdEmpresa Then
         If Not supCreateRecordset(lcComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpBairro) Then Exit Function
      Else
         If Not supCreateRecordset(lcComando, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, snpBairro) Then Exit Function
      End If

   Else
      If Not supCreateRecordset(lcComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpBairro) Then Exit Function
   End If

   If Not snpBairro.EOF Then
      ProcuraBairro = snpBairro("NmBairro").Value
   End If
   Call snpBairro.Close()

End Function


''' <summary>
''' Has no declared return type, so it returns Object: 0 when the query fails or no schooling event
''' exists, otherwise a mapped or raw occurrence code.
''' </summary>
Private Function procuraInstrucaoPessoa(lPessoa As Double)

   Dim snpEventoFuncional As VBLibrary.DAORecordset
   Dim lcComando As String

   procuraInstrucaoPessoa = 0

   lcComando = String.Format("SELECT * 
                         FROM EventoFuncional
                        WHERE cdPessoa = {0} 
                          AND cdEvento = {1}", lPessoa, glbcdEventoInstrucao)

   ' glfAcessaDestino selects the destination database instead of the company one.
   If glfAcessaDestino Then
      If Not supCreateRecordset(lcComando, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, snpEventoFuncional) Then Exit Function
   Else
      If Not supCreateRecordset(lcComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpEventoFuncional) Then Exit Function
   End If

   If Not snpEventoFuncional.EOF Then
      ' Maps cdOcorrencia through RaisGrauInstrucao; when the mapping gives a value whose Val is
      ' 0, such as an empty string, the raw cdOcorrencia is returned instead.
      procuraInstrucaoPessoa = BuscaDescricao("RaisGrauInstrucao", snpEventoFuncional("cdOcorrencia").Value, "cdGrauInstrucao", "cdGrauInstrucaoRais", "")
      If Val(procuraInstrucaoPessoa) = 0 Then
         procuraInstrucaoPessoa = snpEventoFuncional("cdOcorrencia").Value
      End If
   End If
   Call snpEventoFuncional.Close()

End Function

''' <summary>
''' Returns the street name, read from column NaLogradouro, using the same database choice as
''' ProcuraBairro, or an empty string when nothing is found.
''' </summary>
Private Function ProcuraLogradouro(PPais As Integer, PUF As Integer, PMunicipio As Integer, PLogradouro As Integer) As String

   Dim snpLagradouro As VBLibrary.DAORecordset
   Dim lcComando As String

   ProcuraLogradouro = ""

   lcComando = String.Format("SELECT NaLogradouro
                         FROM Logradouro 
                        WHERE cdPais       = {0}
                          AND cdUF         = {1}
                          AND cdMunicipio  = {2}
                          AND cdLogradouro = {3}", PPais, PUF, PMunicipio, PLogradouro)

   If glfInEmpresaAgrupada = True Then

      If snpRAIS("cdEmpresa").Value = glbCdEmpresa Then

         If Not supCreateRecordset(lcComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpLagradouro) Then Exit Function

      Else

         If Not supCreateRecordset(lcComando, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, snpLagradouro) Then Exit Function

      End If

   Else

      If Not supCreateRecordset(lcComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpLagradouro) Then Exit Function

   End If

   If Not snpLagradouro.EOF Then
      ProcuraLogradouro = snpLagradouro("NaLogradouro").Value
   End If
   Call snpLagradouro.Close()

End Function


''' <summary>
''' Reads NrVersao from the destination database only, returning -1 when the query fails or the
''' value is null.
''' </summary>
Private Function RetornaVersao() As Integer

   Dim snpVersao As VBLibrary.DAORecordset

   RetornaVersao = -1

   ' With On Error Resume Next a failing statement is skipped, so a read that raises leaves the
   ' result at the -1 set above.
   On Error Resume Next

   Dim lcComando As String

   lcComando = "SELECT TOP 1 NrVersao 
                        FROM VersaoBanco"

   If Not supCreateRecordset(lcComando, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, snpVersao) Then Exit Function

   If IsNull(snpVersao("nrVersao").Value) Then
      RetornaVersao = -1
   Else
      RetornaVersao = snpVersao("nrVersao").Value
   End If

   Call snpVersao.Close()

End Function

End Class
