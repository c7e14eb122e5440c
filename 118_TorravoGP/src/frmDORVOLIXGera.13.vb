' Builds a fixed-width text file named "Contratacao.txt" with one line per employment contract.
' The contracts come from employees of the chosen organogram who were admitted in the selected
' period. A main recordset of employees is read in CPF/matricula/contract order, and each row is
' filtered by functional situation, dates and inter-company transfers. Each surviving contract is
' then enriched through a chain of lookups (admission act, legal document, quadro, edital, salary,
' education, DORVOLIXCadastro, functions), and the pieces are appended in a fixed order to
' locRegistro. Progress, counters, the file number and the work-table name live in form-level
' fields shared with the helper routines, and a temporary work table is created before the query
' and dropped after the loop.
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modSELECAO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN
Partial Public Class frmDORVOLIXGera
   Inherits frmBase

   ''' <summary>
   ''' Returns 0 (False) on a failed file open, a failed query or a cancel, and -1 (True) after a
   ''' complete run; the work is done in one pass over snpProcesso, appending each field of the line
   ''' to locRegistro in layout order.
   ''' </summary>
   Private Function GeraContratacao() As Short

      Dim locDsCargo As String
      ' The deficiency flag, asset-declaration date and board-opinion flag are read together from
      ' DORVOLIXCadastro in the middle of the record, but they are kept in these locals because
      ' they are written only at the end of the line.
      Dim locDtDecBens As String = ""
      Dim locInParecerInt As String = ""
      Dim locInTemFuncao As String = ""
      Dim locInPessoaDef As Short
      Dim locCdGrauInstrucao As String = ""
      Dim locDsGrauInstrucao As String = ""
      Dim locCargaHoraria As String = "", locTPPagamento As String = ""
      Dim locVlRemuneracao As Double
      ' The function returns Short, so False is stored as 0 and the later True as -1.
      GeraContratacao = False

      CType(pnlAviso, VB6Label).Caption = "Aguarde... Gerando Contratação."

      'Cria o Arquivo de Gera Contratado   
      locTxtNomeArq = "Contratacao.txt"

      ' AbreArquivo returns -1 when the file cannot be opened; in that case nothing below runs and
      ' the result stays False.
      locNroArquivo = AbreArquivo(locTxtNomeArq)

      If locNroArquivo <> -1 Then

         ' LocTotalReg counts every row read, including skipped ones, for the progress caption;
         ' locTotalGerado counts only lines actually written.
         LocTotalReg = 0
         locTotalGerado = 0
         locNrCpfAnt = 0
         Screen6.MousePointer = MousePointerConstants.vbHourglass

         ' An organogram code of 0 means none was chosen, so the main organogram is used and
         ' written back into the selection, which the later queries read.
         If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
         End If

         LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
         ' The header level is the larger of the two selection levels; for example, totalization
         ' level 3 and page-break level 2 give 3.
         locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

         LocTamanhoMascara = 0
         ' The mask length is the length of the lotação code cut at the header level, and stays 0
         ' when no level is set.
         If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))

         CType(pnlAviso, VB6Label).Caption = "Aguarde... Selecionando Funcionários."

         locTabelaWork = "Funcionario"
         ' A temporary work table replaces Funcionario when the end date falls in a different
         ' month/year from glbDtRef, or when cedência or function selection is on.
         If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name is "Work" plus the Timer value formatted to six digits, so two runs started
            ' at different times use different tables.
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
         End If

         glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
         glbSQL = glbSQL & "Funcionario.*, "
         glbSQL = glbSQL & " Lotacao.cdOrganograma, "
         glbSQL = glbSQL & " Lotacao.CdLotacao, "
         glbSQL = glbSQL & " Lotacao.NrNivel, "
         glbSQL = glbSQL & " Lotacao.nmLotacao "
         glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
         glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
         glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
         glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
         ' Dates are sent as #mm/dd/yyyy# literals, so the database reads month before day
         ' regardless of the user's locale.
         glbSQL = glbSQL & " AND Funcionario.dtAdmissao BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"

         ' funSQLSelecao appends the remaining selection filters, built against the table name in
         ' locTabelaWork.
         glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
         ' Ordering by CPF, matricula and contract keeps all contracts of one person together and
         ' in contract order in the output.
         glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "

         If locTabelaWork <> "Funcionario" Then
            ' When a work table is in use, the built SQL is rewritten so the Funcionario
            ' references point at that table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
         End If

         ' snpProcesso drives the main loop; its rows and RecordCount feed both the filters and
         ' the progress caption.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso) Then
            GoTo TrataErro
         End If


         'Gera Arquivo de Cabeçalho
         Do While Not snpProcesso.EOF

            ' locCancela is checked once per row, so a cancel stops before the next contract and
            ' leaves the result False.
            If locCancela Then Exit Do

            ' DoEvents6 lets the form repaint the caption and react to the cancel button during
            ' the loop.
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Contratação " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' Each of the four situation checkboxes works as an exclusion: a row whose
            ' inSituacaoFuncional equals an unchecked position is skipped.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
               If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo LeProximoFunc
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
               If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo LeProximoFunc
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
               If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo LeProximoFunc
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
               If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo LeProximoFunc
            End If

            ' Both dates are formatted as yyyy/mm/dd so that plain string comparison matches
            ' chronological order.
            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then
               GoTo LeProximoFunc
            End If

            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
               GoTo LeProximoFunc
            End If

            ' Contracts terminated before the period starts are dropped; those without a
            ' rescission date are kept.
            If IsDate6(snpProcesso("dtRescisao").Value) Then
               If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                  GoTo LeProximoFunc
               End If
            End If

            ' LocDtInicio and LocDtFim are kept as dd/mm/yyyy strings and converted back with
            ' CDate6 in the transfer checks.
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            LocInTransfer = ""

            'Verifica transferencia
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
            ' Only transfers to or from another company in the same year as the period start, with
            ' type "E" and service "L", are considered.
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))

            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
               GoTo TrataErro
            End If

            Do While Not glbSnapShot.EOF

               ' For "D" transfers, the contract is skipped unless the transfer month falls on or
               ' before both the start month and the end month.
               If glbSnapShot("inTransferencia").Value = "D" Then
                  'SE O ANO DA TRANSFERENCIA FOR MENOR 

                  If ((Year(CDate6(glbSnapShot("DtTransferencia").Value))) <= Year(CDate6(LocDtInicio))) Then
                     ' The query restricts the transfer year to the start year, so this test
                     ' reduces to the month; for example, with a start of 01/03 and a transfer in
                     ' May, 5 > 3 skips the contract.
                     If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio))) Or (Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio))) Then
                        GoTo LeProximoFunc
                     End If
                  End If

                  ' A transfer year after the end year, or the same year with a month later than
                  ' the end month, also skips the contract; for example, an end of 30/04 and a
                  ' transfer in June gives 6 > 4.
                  If (Year(CDate6(glbSnapShot("DtTransferencia").Value))) > Year(CDate6(LocDtFim)) Then
                     GoTo LeProximoFunc
                  Else
                     If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) Or Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then
                     Else
                        GoTo LeProximoFunc
                     End If
                  End If

               Else
                  ' For "O" transfers the test is reversed: a transfer month later than the start
                  ' month, or later than the end month, skips the contract.
                  If glbSnapShot("inTransferencia").Value = "O" Then

                     If ((Year(CDate6(LocDtInicio))) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) Then
                        If (Year(CDate6(LocDtInicio))) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Or Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                           GoTo LeProximoFunc
                        End If
                     End If

                     ' For example, with an end of 30/06 and an "O" transfer in August of the same
                     ' year, 6 < 8 skips the contract.
                     If Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                        If Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Or Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                           GoTo LeProximoFunc
                        End If
                     End If
                  End If


               End If

               glbSnapShot.MoveNext()
            Loop
            ' The transfer recordset is closed only when every row passes; a skip leaves the loop
            ' through the GoTo.
            glbSnapShot.Close()

            ' *** E91022315877  
            'Obtem dados da Admissao na legislação
            glbSQL = "Select TOP 1 * from MovimentoAtoLegal where CdMatricula = " & snpProcesso("cdMatricula").Value & " And SqContrato = " & snpProcesso("Sqcontrato").Value
            ' TOP 1 with this ordering picks the admission act (movement type 1) with the lowest
            ' document type, year and number.
            glbSQL = glbSQL & " and cdTipoMovimentoAto = 1 "
            glbSQL = glbSQL & " order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
               GoTo TrataErro
            End If

            'Obtem dados do documento
            If Not snpWk.EOF Then

               ' The document number is quoted with supDuplicaAspas so an embedded double quote
               ' cannot end the string literal early.
               glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " and NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(CStr(snpWk("NrDocumentoLegal").Value)) & Chr(34)

               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk2) Then
                  Screen6.MousePointer = MousePointerConstants.vbDefault
                  GoTo TrataErro
               End If

               ' Without a matching legal document, no line is written for this contract. The
               ' first field is the document number left-padded with zeros to 11 characters, plus
               ' "/" and a four-digit year; for example, number 123 of 2020 gives
               ' "00000000123/2020".
               If Not snpWk2.EOF Then

                  'Nr.Doc. Admissao
                  locRegistro = String6(11 - Len6(Mid(RTrim(CStr(snpWk2("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(snpWk2("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000")
                  'Data da Admissao
                  locRegistro = locRegistro & Format6(snpWk("DtInicioValidade").Value, "yyyymmdd")
                  'de Rescisao
                  If IsDate6(snpProcesso("dtFimContrato").Value) Then
                     ' The contract end date takes 8 characters, or 8 blanks when no date is
                     ' present, so later fields keep their positions.
                     locRegistro = locRegistro & Format6(snpProcesso("dtFimContrato").Value, "yyyymmdd")
                  Else
                     locRegistro = locRegistro & Space(8)
                  End If

                  ' Data de Publicação
                  If IsDate6(snpWk2("DtPublicacao").Value) Then
                     locRegistro = locRegistro & Format6(snpWk2("DtPublicacao").Value, "yyyymmdd")
                  Else
                     locRegistro = locRegistro & Space(8)
                  End If

                  If Trim(CStr(snpWk2("DsDocumentoLegal").Value)) <> "" Then
                     ' The description is cut to 255 characters and has line breaks removed, so
                     ' the record stays on a single line.
                     glbItemSelect = Trim(Mid(CStr(snpWk2("DsDocumentoLegal").Value), 1, 255))
                     glbItemSelect = TiraEnter(glbItemSelect)
                     ' A description shorter than 255 characters is padded with blanks to fill the
                     ' 255-character field.
                     If Len6(glbItemSelect) >= 255 Then
                        locRegistro = locRegistro & supDuplicaAspas(glbItemSelect)
                     Else
                        locRegistro = locRegistro & supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect))
                     End If
                  Else
                     locRegistro = locRegistro & Space(255)
                  End If

                  'Numero da Matricula 
                  glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00"))
                  ' The matricula is joined with the contract number as two digits and padded to
                  ' 16; for example, matricula 4521 and contract 1 give "452101" followed by 10
                  ' blanks.
                  locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))

                  'Quadro de Pessoal
                  glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                  glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                  glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value

                  ' The result of this call is not checked; the EOF test below falls back to
                  ' quadro "01".
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                  End If

                  ' When the cargo has no matching DORVOLIXCargos/Escala row, the quadro defaults to
                  ' "01".
                  If Not glbSnapShot.EOF Then
                     locRegistro = locRegistro & Format6(glbSnapShot("tpQuadro").Value, "00")
                  Else
                     locRegistro = locRegistro & "01"
                  End If
                  glbSnapShot.Close()

                  'Cargo atribuido para o cargo 
                  locRegistro = locRegistro & Trim(CStr(snpProcesso("CdCargo").Value)) & Space(16 - Len6(Trim(CStr(snpProcesso("CdCargo").Value))))

                  'Data da vigencia do cargo
                  locRegistro = locRegistro & BuscaDtVingenciaCargo(snpProcesso("CdCargo").Value)

                  'e15248 alterado 2013/2014
                  'Estado-Codigo do Emprego 
                  'CONTROLE DE VERSAO
                  If Not ValidaLayoutEsfinge2015(False) And 0 Then
                     ' Each of the three salary-structure fields is truncated or padded to exactly
                     ' 16 characters.
                     If Len6(CStr(snpProcesso("cdEstruturaSalarial").Value)) >= 16 Then
                        locRegistro = locRegistro & Mid(CStr(snpProcesso("cdEstruturaSalarial").Value), 1, 16)
                     Else
                        locRegistro = locRegistro & CStr(snpProcesso("cdEstruturaSalarial").Value) & Space(16 - Len6(CStr(snpProcesso("cdEstruturaSalarial").Value)))
                     End If
                     If Len6(CStr(snpProcesso("nrSequenciaFaixa").Value)) >= 16 Then
                        locRegistro = locRegistro & Mid(CStr(snpProcesso("nrSequenciaFaixa").Value), 1, 16)
                     Else
                        locRegistro = locRegistro & CStr(snpProcesso("nrSequenciaFaixa").Value) & Space(16 - Len6(CStr(snpProcesso("nrSequenciaFaixa").Value)))
                     End If
                     If Len6(CStr(snpProcesso("cdGrupoFaixaSalarial").Value)) >= 16 Then
                        locRegistro = locRegistro & Mid(CStr(snpProcesso("cdGrupoFaixaSalarial").Value), 1, 16)
                     Else
                        locRegistro = locRegistro & CStr(snpProcesso("cdGrupoFaixaSalarial").Value) & Space(16 - Len6(CStr(snpProcesso("cdGrupoFaixaSalarial").Value)))
                     End If
                  Else
                     ' Forty-eight blanks occupy the same width as the three 16-character fields
                     ' of the other branch.
                     locRegistro = locRegistro & Space(48)
                  End If

                  'Lotação de exercicio
                  locRegistro = locRegistro & Trim(CStr(snpProcesso("nmLotacao").Value)) & Space(100 - Len6(Trim(CStr(snpProcesso("nmLotacao").Value))))

                  ' The professional card number is padded to 16 characters and its series to 6.
                  locRegistro = locRegistro & Trim(CStr(snpProcesso("NrCarteiraProf").Value)) & Space(16 - Len6(Trim(CStr(snpProcesso("NrCarteiraProf").Value))))
                  locRegistro = locRegistro & Trim(CStr(snpProcesso("nrseriecarteiraprof").Value)) & Space(6 - Len6(Trim(CStr(snpProcesso("nrseriecarteiraprof").Value))))

                  ' *** E91042317822
                  'Obtem dados do DocumentoLegal
                  glbSQL = "SELECT cdTipoSelecao FROM DocumentoLegal"
                  ' The selection form comes from the edital's own DocumentoLegal row, located by
                  ' the edital number, year and type stored on the admission document.
                  glbSQL = glbSQL & " WHERE nrDocumentoLegal = " & Chr(34) & supDuplicaAspas(CStr(snpWk2("NrDocumentoEdital").Value)) & Chr(34)
                  glbSQL = glbSQL & " AND dtAnoDocumentoLegal = " & snpWk2("DtAnoDocumentoEdital").Value
                  glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & snpWk2("cdTipoDocumentoEdital").Value

                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                     GoTo TrataErro
                  End If

                  'FORMA DE SELEÇÃO
                  If Not glbSnapShot.EOF Then
                     ' When the edital is not found, the selection form is written as "00".
                     locRegistro = locRegistro & Format6(glbSnapShot("cdTipoSelecao").Value, "00")
                  Else
                     locRegistro = locRegistro & "00"
                  End If
                  glbSnapShot.Close()

                  'NUMERO DO DOCUMENTO DE EDITAL
                  If snpWk2("NrDocumentoEdital").Value > 0 And snpWk2("DtAnoDocumentoEdital").Value > 0 Then
                     ' The edital is written as an 11-digit number, "/" and a 4-digit year (16
                     ' characters), or as 16 blanks when either part is not positive.
                     locRegistro = locRegistro & Format6(snpWk2("NrDocumentoEdital").Value, "00000000000") & "/" & _
                                                 Format6(snpWk2("DtAnoDocumentoEdital").Value, "0000")
                  Else
                     locRegistro = locRegistro & Space(16)
                  End If

                  ' NUMERO DO CONCURSO
                  locRegistro = locRegistro & Format6(snpProcesso("nrConcurso").Value, "0000000")

                  ' TITULO DO CONCURSO
                  locRegistro = locRegistro & Space(100)

                  'DATA HOMOLOGACAO
                  locRegistro = locRegistro & "00000000"

                  'Busca Salario e UF
                  glbItemSelect = BuscaHistoricoSalarial(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locVlRemuneracao)

                  '013  6 USE O ULTIMO SALARIO DO CONTRATO ,CORRIGIDO E  VALIDADO 
                  locRegistro = locRegistro & Format6(Format6((locVlRemuneracao * 100), "000000000000000"), "@@@@@@@@@@@@@.@@")

                  '        *** E92092921229 EM 2093300782
                  'Tipo do Texto Juridico -
                  glbSQL = "SELECT * FROM DORVOLIXTxtJurDoctoLegal"
                  ' Just before this, the salary in locVlRemuneracao is written as 16 characters:
                  ' 1234.56 becomes 123456, then "000000000123456", and the mask inserts the point
                  ' to give "0000000001234.56".
                  glbSQL = glbSQL & " WHERE cdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value

                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                     GoTo TrataErro
                  End If

                  If Not glbSnapShot.EOF Then
                     ' The legal-text type is looked up by the admission act's document type,
                     ' defaulting to "00".
                     locRegistro = locRegistro & Format6(glbSnapShot("cdTpTextoJuridico").Value, "00")
                  Else
                     locRegistro = locRegistro & "00"
                  End If

                  glbSnapShot.Close()

                  ' DATA DA PUBLICAÇÃO D/A/N : DATA DA PUBLICAÇÃO NO D.O
                  locRegistro = locRegistro & Format6(snpWk("DtInicioValidade").Value, "yyyymmdd")


                  'Grau de Instrucao
                  glbItemSelect = CStr(procuraInstrucaoPessoa(CStr(snpProcesso("cdPessoa").Value)))
                  ' The education code used in the next query is the value returned by
                  ' supRetiraRetorno, not the result kept in glbItemSelect.
                  locCdGrauInstrucao = supRetiraRetorno() 'tira o retorno do cursor

                  glbSQL = "SELECT dsGrauInstrucao FROM GrauInstrucao"
                  glbSQL = glbSQL & " WHERE cdGrauInstrucao = " & locCdGrauInstrucao

                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                     GoTo TrataErro
                  End If

                  If Not glbSnapShot.EOF Then
                     ' The description is cleaned, trimmed and uppercased before padding to 100
                     ' characters; a missing grade writes 100 blanks.
                     locDsGrauInstrucao = LimpaDados(CStr(glbSnapShot("dsGrauInstrucao").Value), 1)
                     locDsGrauInstrucao = UCase(Trim(locDsGrauInstrucao))
                     locRegistro = locRegistro & locDsGrauInstrucao & Space(100 - Len6(locDsGrauInstrucao))
                  Else
                     locRegistro = locRegistro & Space(100)
                  End If
                  glbSnapShot.Close()

                  glbSQL = "SELECT * FROM DORVOLIXCadastro"
                  glbSQL = glbSQL & " WHERE cdMatricula = " & snpProcesso("cdMatricula").Value
                  glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("Sqcontrato").Value

                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                     GoTo TrataErro
                  End If

                  If Not glbSnapShot.EOF Then
                     ' Only the health-report date and the aptitude flag are appended here; the
                     ' other three values read from this row wait for the end of the line.
                     locInPessoaDef = glbSnapShot("inEleitoral").Value
                     If Not IsNull(glbSnapShot("dtDeclaracaoBens").Value) Then
                        locDtDecBens = glbSnapShot("dtDeclaracaoBens").Value
                     Else
                        locDtDecBens = snpProcesso("dtAdmissao").Value
                     End If

                     ' locInParecerInt becomes the last character of the record.
                     locInParecerInt = If(CBool(glbSnapShot("inParecerInternoFavoravel").Value), "N", "S")
                     If Not IsNull(glbSnapShot("dtLaudoSaude").Value) Then
                        ' The health-report date falls back to the admission date, and aptitude is
                        ' "N" only when inAptidao is -1.
                        locRegistro = locRegistro & Format6(glbSnapShot("dtLaudoSaude").Value, "yyyymmdd")
                     Else
                        locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "yyyymmdd")
                     End If
                     'DATA DO LAUDO DE APTIDAO - obrigatorio 
                     locRegistro = locRegistro & If(glbSnapShot("inAptidao").Value = -1, "N", "S")
                  Else
                     ' Defaults used when the contract has no DORVOLIXCadastro row. Because 99 is not
                     ' -1, the deficiency flag written later is "S". The admission date stands in
                     ' for both the asset declaration date and the health report date.
                     locInPessoaDef = 99
                     locDtDecBens = snpProcesso("dtAdmissao").Value
                     locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "yyyymmdd")
                     locRegistro = locRegistro & "S"
                     locInParecerInt = "S"
                  End If
                  glbSnapShot.Close()

                  ' *** E92101414251 - Verifica se tem função no período
                  glbSQL = "SELECT * FROM MovimentoFuncao"
                  glbSQL = glbSQL & " WHERE cdMatricula = " & snpProcesso("cdMatricula").Value
                  glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("Sqcontrato").Value
                  glbSQL = glbSQL & " AND dtInicio BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                  glbSQL = glbSQL & " AND dtFim BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"

                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                     GoTo TrataErro
                  End If

                  ' A function counts only when both its start and its end fall inside the
                  ' selected period.
                  If Not glbSnapShot.EOF Then
                     locInTemFuncao = "S"
                     locRegistro = locRegistro & locInTemFuncao
                     'Tipo de Função de Confianca ou Comissionado
                     locDsCargo = LimpaDados(BuscaDescricao("Cargo", CStr(glbSnapShot("cdFuncao").Value), "cdCargo", "dsCargo", ""), 1)
                     '0 1 0   Cargo com função 
                  Else
                     ' Without a function, the flag "N" is followed by a 100-character blank
                     ' field.
                     locInTemFuncao = "N"
                     locRegistro = locRegistro & locInTemFuncao
                     locRegistro = locRegistro & Space(100)
                  End If
                  glbSnapShot.Close()
                  'ALTERADO POR ORIENTACAO 0 1 1 CONFORME LAYOUT 2014 N TEM FUNCAO SE PASSAR ZERO DA ERRO
                  locRegistro = locRegistro & If(locInTemFuncao = "S", "02", Space(2))

                  '019 1 1 Cargo em comissão      1=Vinculo CLT,
                  If locInTemFuncao = "S" Then
                     ' The payment type is written only for contracts with a function, as an
                     ' uppercased word padded to 20 characters.
                     Select Case snpProcesso("TpPagamento").Value
                        Case "M"
                           locTPPagamento = "Mensalista"
                        Case "D"
                           locTPPagamento = "Diarista"
                        Case "H"
                           locTPPagamento = "Horista"
                        Case "T"
                           locTPPagamento = "Tarefa"
                     End Select
                     locTPPagamento = LimpaDados(locTPPagamento, 1)
                     locTPPagamento = UCase(Trim(locTPPagamento))
                     locRegistro = locRegistro & locTPPagamento & Space(20 - Len6(locTPPagamento))
                  Else
                     locRegistro = locRegistro & Space(20)
                  End If

                  If locInTemFuncao = "S" Then
                     ' The monthly workload is the daily hours of the work scale times 30; for
                     ' example, 8 hours gives "240", padded to 7 characters.
                     locCargaHoraria = BuscaDescricao("Escala", CStr(snpProcesso("cdEscalaTrabalho").Value), "cdEscala", "nrHorasDia", "") * 30
                     If locCargaHoraria <> "" Then
                        locCargaHoraria = UCase(Trim(locCargaHoraria))
                        locRegistro = locRegistro & locCargaHoraria & Space(7 - Len6(locCargaHoraria))
                     Else
                        locCargaHoraria = Space(7)
                     End If
                  Else
                     locRegistro = locRegistro & Space(7)
                  End If

                  'Flag de Deficiencia
                  locRegistro = locRegistro & If(locInPessoaDef = -1, "N", "S")

                  'Data declaração de bens e valores que constituem o seu patrimônio
                  If locDtDecBens = "" Then
                     ' An empty declaration date writes eight zeros; otherwise the date is
                     ' formatted as yyyymmdd.
                     locRegistro = locRegistro & "00000000"
                  Else
                     locRegistro = locRegistro & Format6(locDtDecBens, "yyyymmdd")
                  End If

                  'CADASTRADO EM 3092500446
                  'S 1 1 Parecer da Junta Médica Oficial S=Favorável; N=Não favorável
                  locRegistro = locRegistro & locInParecerInt

                  'Escreve Registro
                  FilePrintLine6(1, locRegistro)

                  '' *** E91022111828 - Total de registros gerados
                  locTotalGerado = locTotalGerado + 1

               End If

               ' snpWk2 is opened only when an admission act exists, so it is closed inside that
               ' branch, and snpWk is closed after it.
               snpWk2.Close()
            End If
            snpWk.Close()

' Every skip jumps here, so filtered contracts still advance the recordset without writing a line.
LeProximoFunc:
            snpProcesso.MoveNext()
         Loop

         ' Cleanup runs only after a normal end of the loop or a cancel; an error jumps directly
         ' to TrataErro.
         snpProcesso.Close()

         FileClose6(locNroArquivo)

         ' The temporary work table is dropped only when one was created for this run.
         If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
         End If

         ' *** E91022315877
         If locTotalGerado > 0 Then
            ' locUltimoGerado records the file name only when at least one line was written.
            locUltimoGerado = locTxtNomeArq
         End If

         Screen6.MousePointer = MousePointerConstants.vbDefault
         ' A cancelled run still closes the file and cleans up, but returns False.
         If Not locCancela Then
            GeraContratacao = True
         End If
      End If

' Reached either after a query failure or at the end of a normal run; the result is whatever was
' last assigned to GeraContratacao.
TrataErro:
   End Function

End Class
