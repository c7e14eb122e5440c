' Writes the pension and retirement remuneration records to a fixed-width text file, one line per
' selected payroll entry, as one step of the partial class clrGeraSigfis. GeraProventoPensao opens
' the output file and picks the organogram and its mask. It then loops over retired and pensioner
' employees, and for each it reads their payroll entries and joins extra lookups (location, the
' holder's admission date, the legal act) into each line. It relies on shared glf/glb fields (file
' number, date window, record buffer, cancel flag) that other parts of the class also set or read.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrGeraSigfis

   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Returns True only when the loop ends without a confirmed cancel. Every early exit leaves the
   ''' result False: no file could be opened, a query could not be created, or SigfisVerbas yields
   ''' no positive code.
   ''' </summary>
   Private Function GeraProventoPensao() As Object


      ' ********************************************************* 
      ' GERACAO DA REMUNERACAO DE APOSENTADOS E PENSIONISTAS 
      ' *********************************************************

      'Cria Objetos 
      Dim i As DAORecordset
      Dim o As DAORecordset
      Dim s As DAORecordset
      Dim x As DAORecordset
      Dim lRs2 As DAORecordset
      Dim lRs As DAORecordset
      Dim lRs1 As DAORecordset
      ' Comma-separated list of SigfisVerbas codes, built once on the first employee that reaches
      ' it and reused for every later employee's query.
      Dim lsVerbas As String = ""

      Try
         modComum.InstanciaProgressoCria("", 1, True, "Aguarde... Gerando Proventos de Aposentadoria/Pensão.", " ", " ", " ", False)
         ' Set False up front so that any Exit Function below reports failure.
         GeraProventoPensao = False

         'Seleciona arquivo 
         If chkPessoal.Value = False And chkCargos.Value = False And chkBolsa.Value = False And chkPensao.Value = False Then
            'referencia
            If glfNmArquivo = "" Then
               ' With no checkbox ticked, a name already set in glfNmArquivo is kept; only an
               ' empty name falls back to PROVAPO.TXT.
               glfNmArquivo = "PROVAPO.TXT"
            End If
         Else
            ' When any checkbox is ticked, the name is always forced to PROVAPO.TXT, whatever was
            ' set before.
            glfNmArquivo = "PROVAPO.TXT"
         End If

         'Seleciona nome arquivo 
         glfNumeroArquivo = AbreArquivo(glfNumeroArquivo)
         ' AbreArquivo signals failure with -1; nothing has been written yet, so leaving here only
         ' returns False.
         If glfNumeroArquivo = -1 Then
            Exit Function
         End If

         ' Seleciona dados principal do organograma 
         glfTotalReg = 0
         ' A zero organogram means none was chosen, so the principal one is looked up and stored
         ' back into the shared selection for the later filters.
         If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
         End If
         ' glfMascara, glfNivelCabecalho and glfTamanhoMascara are computed here but not read
         ' again in this method; they are left in shared fields.
         glfMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

         'Verifica qual nivel que tera o rompimento da folha,pois se tem totalizacao, deve ter cabecalho 
         glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
         glfTamanhoMascara = 0
         If glfNivelCabecalho > 0 Then
            ' The mask length is the length of the lotação string built down to the header level,
            ' which is the larger of the totalization and page-break levels.
            glfTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelCabecalho))
         End If

         ' Seleciona Registros 
         modComum.InstanciaProgressoAtualiza("Aguarde... Selecionando Funcionários." _
                                             , "" _
                                             , "" _
                                             , "" _
                                             , 0 _
                                             )

         glfTabelaWork = "Funcionario"
         ' A work table replaces Funcionario when the selection starts in a month other than the
         ' reference month, or when the cedência or função filters are on.
         If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
         Or dadosSelecaoFuncionario.inCedencia _
         Or dadosSelecaoFuncionario.inFuncao Then

            ' The table name is "Work" plus the six-digit formatted Timer value, so runs started
            ' at different moments use different tables.
            glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
         End If

         Dim sql As String
         sql = "SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
         sql = sql & "Funcionario.*, "
         sql = sql & " Lotacao.cdOrganograma, "
         sql = sql & " Lotacao.CdLotacao, "
         sql = sql & " Lotacao.NrNivel "
         sql = sql & " FROM Funcionario, Pessoa , Lotacao "
         sql = sql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
         sql = sql & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
         sql = sql & String.Format(" AND Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
         ' Only situations 3 and 4 are fetched; the per-row checks below can narrow this further,
         ' but never widen it.
         sql = sql & " AND   Funcionario.inSituacaoFuncional IN(3,4)"
         ' The extra filter text comes from modSELECAO and is built from the same selection and
         ' table name.
         sql = sql & modSELECAO.funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
         ' Ordered by CPF, so records of the same person come out together in the file.
         sql = sql & " ORDER BY NrCPF, cdMatricula, sqcontrato "


         'Seleciona registros 
         If glfTabelaWork <> "Funcionario" Then
            ' The SQL is rewritten to point at the work table instead of Funcionario.
            sql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, sql)
         End If
         If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lRs1) Then Exit Function
         Do Until lRs1.EOF
            'Verifica se usuario pressionou 'Cancela' 
            DoEvents6()
            ' On cancel, the progress window is closed first so that the confirmation box is not
            ' hidden behind it.
            If glbInstanciaProgresso.Cancelado Then
               modComum.InstanciaProgressoDestroi()
               If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                  glfCancela = -1
                  ' A confirmed cancel jumps past the remaining rows to close the file; glfCancela
                  ' = -1 is True, so the result stays False.
                  GoTo 8
               Else
                  ' Declining the cancel rebuilds the progress window with the current count,
                  ' because it was destroyed above.
                  modComum.InstanciaProgressoCria("", 1, True, "Aguarde...Gerando Proventos de Aposentadoria/Pensão ", glfTotalReg & " de " & lRs1.RecordCount, " ", " ", False)
               End If
            End If
            DoEvents6()

            'Verifica se esta dentro do periodo 
            glfTotalReg += 1
            modComum.InstanciaProgressoAtualiza("Aguarde...Gerando Proventos de Aposentadoria/Pensão ", glfTotalReg & " de " & lRs1.RecordCount, "", ",", 0)
            'Seleciona Dados (Ativo, Ferias e Desligado) 
            If Not (Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso lRs1!inSituacaoFuncional.Value = 1) Then
               If Not (Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso lRs1!inSituacaoFuncional.Value = 2) Then
                  If Not (Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso lRs1!inSituacaoFuncional.Value = 3) Then
                     If Not (Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso lRs1!inSituacaoFuncional.Value = 4) Then

                        ' The window starts at dtDe and ends one month after dtAte. For example, a
                        ' range ending in March gives glfDtFim in April.
                        glfDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                        glfDtFim = Format6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy", 0, 0)

                        ' Both dates are formatted as yyyy/mm strings, so plain string comparison
                        ' orders them by year and then month. The row goes on only when the
                        ' admission month lies inside the window.
                        If Not (Format6(CDate6(lRs1!dtAdmissao.Value), "yyyy/mm", 0, 0) < Format6(CDate6(glfDtInicio), "yyyy/mm", 0, 0) Or Format6(CDate6(lRs1!dtAdmissao.Value), "yyyy/mm", 0, 0) > Format6(CDate6(glfDtFim), "yyyy/mm", 0, 0)) Then
                           ' A row with no rescission date passes; a row with one passes only when
                           ' that month also lies inside the window.
                           If Not IsDate6(lRs1!dtRescisao.Value) OrElse Not (Format6(CDate6(lRs1!dtRescisao.Value), "yyyy/mm", 0, 0) < Format6(CDate6(glfDtInicio), "yyyy/mm", 0, 0) Or Format6(CDate6(lRs1!dtRescisao.Value), "yyyy/mm", 0, 0) > Format6(CDate6(glfDtFim), "yyyy/mm", 0, 0)) Then

                              'Verifica se teve transferencia de empresa 
                              sql = "SELECT  DtTransferencia, inTransferencia "
                              sql = sql & " FROM HistoricoLotacao "
                              sql = sql & String.Format(" WHERE HistoricoLotacao.cdmatricula = {0}", lRs1!cdMatricula.Value)
                              sql = sql & String.Format(" AND HistoricoLotacao.sqContrato = {0}", lRs1!Sqcontrato.Value)
                              ' Only transfers to another company (type E, service L) in the start
                              ' date's year are considered.
                              sql = sql & String.Format(" AND Year(HistoricoLotacao.dtTransferencia) = {0}", Year(CDate6(glfDtInicio)))
                              sql = sql & String.Format(" AND HistoricoLotacao.cdEmpresaTransf <> {0}", glbCdEmpresa)
                              sql = sql & " AND HistoricoLotacao.TpTransferencia = ""E""" ' Entre Empresas 
                              sql = sql & " AND HistoricoLotacao.inServico = ""L"""
                              If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, x) Then Exit Function
                              Do Until x.EOF
                                 ' For a D transfer the employee is skipped when the transfer
                                 ' month comes after the start month, or after the end month (or
                                 ' the end year).
                                 If x!inTransferencia.Value = "D" Then
                                    If Year(CDate6(x!DtTransferencia.Value)) <= Year(CDate6(glfDtInicio)) Then
                                       If Year(CDate6(x!DtTransferencia.Value)) < Year(CDate6(glfDtInicio)) OrElse Month(CDate6(x!DtTransferencia.Value)) > Month(CDate6(glfDtInicio)) Then
                                          GoTo 6
                                       End If
                                    End If
                                    If Year(CDate6(x!DtTransferencia.Value)) > Year(CDate6(glfDtFim)) Then
                                       GoTo 6
                                    ElseIf Year(CDate6(x!DtTransferencia.Value)) < Year(CDate6(glfDtFim)) Then
                                    ElseIf Month(CDate6(x!DtTransferencia.Value)) <= Month(CDate6(glfDtFim)) Then
                                    Else
                                       GoTo 6
                                    End If
                                 ElseIf x!inTransferencia.Value = "O" Then '- Origem 
                                    ' For an O transfer the employee is skipped when the transfer
                                    ' is later than the start month, or later than the end month.
                                    If Year(CDate6(glfDtInicio)) <= Year(CDate6(x!DtTransferencia.Value)) Then
                                       If Year(CDate6(glfDtInicio)) < Year(CDate6(x!DtTransferencia.Value)) Then
                                          GoTo 6
                                       ElseIf Month(CDate6(glfDtInicio)) < Month(CDate6(x!DtTransferencia.Value)) Then
                                          GoTo 6
                                       End If
                                    End If
                                    If Year(CDate6(glfDtFim)) <= Year(CDate6(x!DtTransferencia.Value)) Then
                                       If Year(CDate6(glfDtFim)) < Year(CDate6(x!DtTransferencia.Value)) Then
                                          GoTo 6
                                       ElseIf Month(CDate6(glfDtFim)) < Month(CDate6(x!DtTransferencia.Value)) Then
                                          GoTo 6
                                       End If
                                    End If
                                 End If
                                 ' A skip jumps to label 6 from inside this loop, so the employee
                                 ' moves on without reaching the proventos query.
                                 x.MoveNext()
                              Loop
                              x.Close()


                              ' SigfisVerbas is reopened for each employee, but the list is built
                              ' only while lsVerbas is still empty.
                              sql = "SELECT * FROM SigfisVerbas"
                              If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, o) Then Exit Function
                              If lsVerbas = "" Then
                                 Do While Not o.EOF
                                    ' Codes of zero or less are left out of the IN list.
                                    If o!cdVerba.Value > 0 Then lsVerbas &= o!cdVerba.Value & ","
                                    o.MoveNext()

                                 Loop
                                 If Len6(lsVerbas) > 0 Then
                                    ' Drops the trailing comma. For example, "10,25," becomes
                                    ' "10,25".
                                    lsVerbas = Mid(lsVerbas, 1, Len6(lsVerbas) - 1)
                                 Else
                                    ' An empty list ends the whole run with False, since the IN
                                    ' clause below would be empty.
                                    o.Close()
                                    Exit Function
                                 End If
                                 o.MoveFirst()
                              End If

                              'Selecioan os Proventos  
                              sql = " SELECT FichaFinanceira.*,Verba.dsAbreviada,Verba.dsVerba FROM FichaFinanceira,Verba "
                              sql = sql & String.Format(" WHERE FichaFinanceira.cdmatricula = {0}", lRs1!cdMatricula.Value)
                              sql = sql & String.Format(" AND   FichaFinanceira.sqcontrato = {0}", lRs1!Sqcontrato.Value)
                              ' Dates are written as #mm/dd/yyyy# literals for the competence
                              ' range, using the same window as the admission and rescission
                              ' tests.
                              sql = sql & String.Format(" AND   FichaFinanceira.dtCompetencia BETWEEN #{0}# AND #{1}#", Format6(glfDtInicio, "mm/dd/yyyy", 0, 0), Format6(glfDtFim, "mm/dd/yyyy", 0, 0))
                              ' Only entries with tpCalculo 9 and a positive sqHabilitacao are
                              ' exported.
                              sql = sql & " AND   FichaFinanceira.tpCalculo = 9 "
                              sql = sql & " AND sqHabilitacao > 0 "
                              sql = sql & String.Format(" AND   FichaFinanceira.cdVerba in ({0})", lsVerbas)
                              sql = sql & " AND   Verba.cdVerba = FichaFinanceira.cdVerba"
                              sql = sql & " ORDER BY FichaFinanceira.dtCompetencia,FichaFinanceira.cdVerba"
                              If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, i) Then Exit Function
                              ' Each row here becomes exactly one output line, in competence order
                              ' and then by verba code.
                              Do While Not i.EOF

                                 DoEvents6()
                                 If glbInstanciaProgresso.Cancelado Then
                                    modComum.InstanciaProgressoDestroi()
                                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                                       glfCancela = -1
                                       GoTo 8
                                    Else
                                       modComum.InstanciaProgressoCria("", 1, True, "Aguarde...Gerando Proventos de Aposentadoria/Pensão ", glfTotalReg & " de " & lRs1.RecordCount, " ", " ", False)
                                    End If
                                 End If

                                 glfNome = BuscaLocalizacao(lRs1!cdlocal.Value)
                                 ' The first field is the numeric value of the location text,
                                 ' padded to four digits.
                                 glfRegistro = Format6(Val(glfNome), "0000", 0, 0)

                                 ' Situation 3 rows get detail code 15; all other rows get 04.
                                 If lRs1!inSituacaoFuncional.Value = 3 Then
                                    glfRegistro = glfRegistro & "15" 'Codificação do registro de detalhe
                                 Else
                                    glfRegistro = glfRegistro & "04" 'Codificação do registro de detalhe
                                 End If
                                 If lRs1!inSituacaoFuncional.Value = 3 Then
                                    ' Situation 3 rows use the holder's registration number: six
                                    ' digits of matrícula plus two of contrato. That is 8
                                    ' characters, padded with spaces to a 10-character field.
                                    glfRegistro = glfRegistro & Mid((Format6(lRs1!cdMatriculaTitular.Value, "000000", 0, 0) & Format6(lRs1!sqContratoTitular.Value, "00", 0, 0)), 1, 10) & Space(10 - Len6(Mid((Format6(lRs1!cdMatriculaTitular.Value, "000000", 0, 0) & Format6(lRs1!sqContratoTitular.Value, "00", 0, 0)), 1, 10))) 'Matricula completa pensionista e aposentado
                                 Else
                                    glfRegistro = glfRegistro & Mid((Format6(lRs1!cdMatricula.Value, "000000", 0, 0) & Format6(lRs1!Sqcontrato.Value, "00", 0, 0)), 1, 10) & Space(10 - Len6(Mid((Format6(lRs1!cdMatricula.Value, "000000", 0, 0) & Format6(lRs1!Sqcontrato.Value, "00", 0, 0)), 1, 10))) 'Matricula completa Ativo
                                 End If
                                 If lRs1!inSituacaoFuncional.Value = 3 Then
                                    sql = "SELECT dtAdmissao FROM Pessoa, Funcionario"
                                    sql = sql & " WHERE (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                                    sql = sql & String.Format(" AND Funcionario.cdMatricula = {0}", lRs1!cdMatriculaTitular.Value)
                                    sql = sql & String.Format(" AND Funcionario.sqContrato = {0}", lRs1!sqContratoTitular.Value)
                                    ' The admission date for situation 3 comes from the holder's
                                    ' own Funcionario row, not from the current row.
                                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lRs2) Then Exit Function
                                    If Not lRs2.EOF Then
                                       glfRegistro = glfRegistro & Format6(lRs2!dtAdmissao.Value, "ddmmyyyy", 0, 0) 'Data de admissão
                                    Else
                                       ' If the holder is not found, the 8-character date field is
                                       ' filled with zeros so the line keeps its fixed width.
                                       glfRegistro = glfRegistro & "00000000"
                                    End If
                                    lRs2.Close()
                                 Else
                                    glfRegistro = glfRegistro & Format6(lRs1!dtAdmissao.Value, "ddmmyyyy", 0, 0) 'Data de admissão
                                 End If
                                 glfRegistro = glfRegistro & Format6(i!cdVerba.Value, "000000", 0, 0) 'Codigo da verba
                                 glfRegistro = glfRegistro & "0" 'Referencia 
                                 ' Text fields are cut and right-padded with spaces: 20 characters
                                 ' for the short description and 50 for the full one.
                                 glfRegistro = glfRegistro & Mid(i!DsAbreviada.Value, 1, 20) & Space(20 - Len6(Mid(i!DsAbreviada.Value, 1, 20))) 'Descrição abreviada
                                 glfRegistro = glfRegistro & Mid(i!DsVerba.Value, 1, 50) & Space(50 - Len6(Mid(i!DsVerba.Value, 1, 50))) 'Descrição completa
                                 ' The value is written in cents over 16 digits. For example,
                                 ' 1234.56 gives 123456, written as "0000000000123456".
                                 glfRegistro = glfRegistro & Format6(i!vlMensal.Value * 100, "0000000000000000", 0, 0) 'Valor
                                 ' The period field uses glfDtCompetencia as yyyymm, not the
                                 ' competence date of the entry.
                                 glfRegistro = glfRegistro & Format6(glfDtCompetencia, "yyyymm", 0, 0) ' Periodo igual a data atual

                                 ' Seleciona codigo da portaria (ato legal) 
                                 sql = "SELECT  TOP 1 dsFundamentacaoLegal, DocumentoLegal.DtEmissao from MovimentoAtoLegal, DocumentoLegal,FundamentacaoLegal  "
                                 sql = sql & String.Format(" WHERE cdmatricula = {0}", lRs1!cdMatricula.Value)
                                 sql = sql & String.Format(" AND sqContrato = {0}", lRs1!Sqcontrato.Value)
                                 sql = sql & " AND cdTipoMovimentoAto IN(6,15) "
                                 ' The verba code is matched as quoted text against cdReferencia,
                                 ' and the validity start must equal the entry's competence date.
                                 sql = sql & String.Format(" AND cdReferencia = ""{0}""", i!cdVerba.Value)
                                 sql = sql & String.Format(" AND dtInicioValidade = #{0}#", Format6(i!DtCompetencia.Value, "mm/dd/yyyy", 0, 0))
                                 sql = sql & " AND DocumentoLegal.CdFundamentacaoLegal = FundamentacaoLegal.cdFundamentacaoLegal"
                                 sql = sql & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
                                 sql = sql & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
                                 sql = sql & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
                                 ' Ordering by movement type makes TOP 1 prefer type 6 over type
                                 ' 15 when both exist.
                                 sql = sql & " ORDER BY cdTipoMovimentoAto"

                                 If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lRs) Then Exit Function
                                 ' The 50-character legal act text is uppercased and stripped of
                                 ' accents, and it is appended only when a matching act exists.
                                 If Not lRs.EOF Then
                                    glbItemSelect = CStr(funTiraAcentuacao(UCase(lRs!DsFundamentacaoLegal.Value)))
                                    glfRegistro = glfRegistro & Mid(glbItemSelect, 1, 50) & Space(50 - Len6(Mid(glbItemSelect, 1, 50))) 'Atosl egal
                                 End If

                                 If lRs1!inSituacaoFuncional.Value = 3 Then
                                    ' The remuneration item is 2 for situation 3 rows and 1 for
                                    ' all others.
                                    glfRegistro = glfRegistro & "2" 'Item da remuneração 
                                 Else
                                    glfRegistro = glfRegistro & "1" 'Item da remuneração 
                                 End If
                                 ' The issue date comes from the same legal act row. With an act
                                 ' present, the full line is 182 characters wide.
                                 glfRegistro = glfRegistro & Format6(lRs!dtEmissao.Value, "ddmmyyyy", 0, 0) 'Data de Emissão da portaria
                                 lRs.Close()

                                 'Escreve no arquivo 
                                 VB6FileMethods.FilePrintLine6(1, glfRegistro)
                                 ' The finished line is written to file number 1 just before
                                 ' moving to the next entry.
                                 i.MoveNext()
                              Loop

                              'Fecha tabela 
                              i.Close()
                           End If
                        End If
                     End If
                  End If
               End If
            End If
6:
            ' Label 6 is where the transfer rules jump to skip the current employee.
            lRs1.MoveNext()
         Loop
         ' Reached only when all employees were read; a cancel jumps past this line, since the
         ' progress window was already destroyed there.
         modComum.InstanciaProgressoDestroi()
8:       ' Fecha arquivo 
         ' Label 8 is shared by normal completion and confirmed cancel, so the file is closed in
         ' both cases.
         VB6FileMethods.FileClose6(glfNumeroArquivo)
         ' glfCancela is -1 after a confirmed cancel, which keeps the result False.
         If Not glfCancela Then GeraProventoPensao = True

      Finally

         ' Fecha Tabela 
         If Not i Is Nothing Then
            ' Recordsets are closed here whatever the exit path, as long as they were ever
            ' assigned.
            i.Close()
         End If
         If Not o Is Nothing Then
            o.Close()
         End If
         If Not s Is Nothing Then
            s.Close()
         End If
         If Not x Is Nothing Then
            x.Close()
         End If
         If Not lRs2 Is Nothing Then
            lRs2.Close()
         End If
         If Not lRs Is Nothing Then
            lRs.Close()
         End If

         ' The main employee recordset is closed last, after all the per-employee lookups.
         If Not lRs1 Is Nothing Then
            lRs1.Close()
         End If
      End Try

   End Function

End Class
