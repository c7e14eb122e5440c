' Drives the revenue collection and deduction screen's per-record steps. For each revenue record
' it updates a running total on the balance form, optionally prints the collection guide, and
' prints the record's authentication line. FUNDEB deductions are then subtracted from the same
' total. fugAutenticaDocumentos turns the screen option and the reducing-revenue flag into a
' transaction type code and passes it to funAutenticaDocumentos.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Module modTelaArrecadacaoDeducao

    ''' <summary>
    ''' An empty revenue list ends the routine at once, so no FUNDEB deduction is processed either.
    ''' Each FUNDEB deduction is recorded as "Devolução da Receita", which lowers the total,
    ''' whatever parTipoOpcao is.
    ''' </summary>
    Public Sub sugGeraInformacoesRateios(parTipoOpcao As String, parCdUnidadeGestora As Int16, parListaReceita As clsContainer, Optional parListaDeducaoFUNDEB As clsContainer = Nothing, Optional parImprimeNota As Boolean = False, Optional ByRef parTesteImpressao As Boolean = False)

        If parListaReceita.Count = 0 Then Exit Sub

        parListaReceita.MoveFirst()

        While Not parListaReceita.EOF

            subAcumulaSaldoTelaFita(parTipoOpcao, parListaReceita.FieldByName("vlLancamento").AsCurrency)

            ' parTesteImpressao is passed ByRef all the way down. After the first guide whose
            ' queue row is deleted and committed it becomes False, so later guides in the loop,
            ' and the caller's variable, are no longer in test mode.
            subImprimeGuia(parImprimeNota, parTesteImpressao, parCdUnidadeGestora, parListaReceita.FieldByName("nrSequenciaGuia").AsInteger)

            subAutenticacao(parListaReceita)
            
            parListaReceita.MoveNext()
        End While

        If Not parListaDeducaoFUNDEB Is Nothing Then
            parListaDeducaoFUNDEB.MoveFirst()
            While Not parListaDeducaoFUNDEB.EOF
                subAcumulaSaldoTelaFita("Devolução da Receita", parListaDeducaoFUNDEB.FieldByName("vlLancamento").AsCurrency)

                parListaDeducaoFUNDEB.MoveNext()
            End While
        End If

    End Sub

    ''' <summary>
    ''' Maps each option to a code from 1 to 4, and a reducing revenue takes the opposite code. For
    ''' example, "Devolução da Receita" gives 3 for a normal revenue but 1 for a reducing one, the
    ''' same code a normal "Arrecadação da Receita" gets. An unmatched option leaves the code at its
    ''' default of 0.
    ''' </summary>
    Public Sub fugAutenticaDocumentos(parTipoOpcao As String,
                               parReceitaRedutora As Boolean,
                               parDtMovimento As Date,
                               parcdDebito As Int32,
                               parcdReceita As Int32,
                               parvlMovimento As Decimal,
                               parCdUnidadeGestora As Int16,
                               parSequenciaMovimento As Int32)
        Dim l_idTipoTran As Int16
        Dim l_nrLoteImportacao As String = ""

        If parTipoOpcao = "Devolução da Receita" Then
            l_idTipoTran = If(parReceitaRedutora = True, 1, 3)   'DR
        ElseIf parTipoOpcao = "Estorno de Devolução da Receita" Then
            l_idTipoTran = If(parReceitaRedutora = True, 2, 4)   'ED
        ElseIf parTipoOpcao = "Arrecadação da Receita" Then
            l_idTipoTran = If(parReceitaRedutora = True, 3, 1)   'AR
        ElseIf parTipoOpcao = "Estorno de Arrecadação da Receita" Then
            l_idTipoTran = If(parReceitaRedutora = True, 4, 2)   'ER
        End If

        ' The code sequence, plain text, value and unit are the only arguments that vary. Every
        ' other argument passed here is a fixed literal.
        Call funAutenticaDocumentos(l_idTipoTran,
                             parDtMovimento,
                             parcdDebito,
                             parcdReceita,
                             parvlMovimento,
                             parSequenciaMovimento,
                             parCdUnidadeGestora,
                             "0000000000", 9, "N", False, True, 0, False, False, l_nrLoteImportacao)

    End Sub

    ''' <summary>
    ''' Uses the first authentication line unless it is blank after trimming, in which case the
    ''' second line is used. Nothing is printed when both lines are blank or when
    ''' funConfiguraImpressora(1) returns False.
    ''' </summary>
    Private Sub subAutenticacao(parListaReceita As clsContainer)
        glbLinhaAutenticacao1.Value = parListaReceita.FieldByName("LinhaAutenticacao1").AsString
        glbLinhaAutenticacao2.Value = parListaReceita.FieldByName("LinhaAutenticacao2").AsString
        If Trim(glbLinhaAutenticacao1.Value) <> "" Then
            glbLinhaAutenticacao.Value = glbLinhaAutenticacao1.Value
        Else
            glbLinhaAutenticacao.Value = glbLinhaAutenticacao2.Value
        End If

        If Trim(glbLinhaAutenticacao.Value) <> "" Then
            If funConfiguraImpressora(1) Then
                Call funImprimeAutenticacaoDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The guide is identified through globals: year 0, guide sequence as the commitment number,
    ''' sub-commitment 0 and sequence 1. The delete below uses the same key values to remove the
    ''' matching NotaAImprimir row.
    ''' </summary>
    Private Sub subImprimeGuia(parImprimeNota As Boolean, ByRef parTesteImpressao As Boolean, parCdUnidadeGestora As Int32, parSequenciaGuia As Int32)

        If parImprimeNota Then
            glbTipoNota = CodigoImpressaoNotaImprimir.GuiaDeArrecadacao
            glbDtAnoEmissao = 0
            glbNrEmpenho = parSequenciaGuia
            glbNrSequenciaSubempenho = 0
            glbNrSequencia = 1
            glbcdUGArgumento = parCdUnidadeGestora
            glbCdug = parCdUnidadeGestora
            glbTesteImpressao = (parTesteImpressao = True)
            Call ImprimeNota(0)

            ' The queue row is deleted inside a transaction. The commit, and the clearing of the
            ' test flag, happen only when supCreateRecordset reports success.
            Call sugBeginTrans()
            
            glbSQL = "Delete From NotaAImprimir "
            glbSQL = glbSQL & "Where idFormularioGerador = 5 and cdUnidadeGestora = " & parCdUnidadeGestora & " And dtAnoEmissao = 0 And nrEmpenho = " & funSQLAjustaString(parSequenciaGuia)
            glbSQL = glbSQL + " and NrSequenciaSubempenho = 0"
            glbSQL = glbSQL + " And nrSequencia = 1"
            If supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSNAPSHOT, glbPlataforma) = True Then
                Call sugCommitTrans()
                parTesteImpressao = False 'Para não imprimir de novo
            End If
        End If

    End Sub

    ''' <summary>
    ''' Options outside the four listed change nothing. Collection and reversal of devolution add to
    ''' the total. Devolution and reversal of collection are listed in parentheses and subtracted,
    ''' so a total of 100,00 followed by a devolution of 30 shows "(30,00)" and 70,00.
    ''' </summary>
    Private Sub subAcumulaSaldoTelaFita(parTipoOpcao As String, parvlMovimento As Decimal)

        If parTipoOpcao = "Arrecadação da Receita" Or
            parTipoOpcao = "Estorno de Devolução da Receita" Or
            parTipoOpcao = "Devolução da Receita" Or
            parTipoOpcao = "Estorno de Arrecadação da Receita" Then

            If parTipoOpcao = "Arrecadação da Receita" Or parTipoOpcao = "Estorno de Devolução da Receita" Then 'Acumular Saldo
                CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.AddItem(VB6Methods.Format6(parvlMovimento, "####,###,###,##0.00", 0, 0), -1)
                CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = CDec(CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption) + parvlMovimento
            ElseIf parTipoOpcao = "Devolução da Receita" Or parTipoOpcao = "Estorno de Arrecadação da Receita" Then 'Reduzir o Saldo
                CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.AddItem("(" & VB6Methods.Format6(parvlMovimento, "####,###,###,##0.00", 0, 0) & ")", -1)
                CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = VB6Methods.Format6(CDec(CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption) - parvlMovimento, "####,###,###,##0.00", 0, 0)
            End If
            ' The total is reformatted here again because the adding branch stores an unformatted
            ' sum.
            CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = VB6Methods.Format6(CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption, "####,###,###,##0.00", 0, 0)

            ' This check runs after every added value. It warns on each entry from number 30001
            ' through 30011.
            If CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.ListCount > 30000 Then
                'Até 30000 lançamentos é geralmente fácil fazer totalização, passando 30000 lançamentos fica difícil olhar no extrato 
                'para ver se o valor totalizado na tela bate com o seu controle pessoal. Neste momento se faz uma totalização próxima, 
                'verificando-se por outros meios e fazendo a zeragem da lista.
                supSMsgBox("M1520 - ATENÇÃO!!! Você precisa executar uma totalização nos próximos 10 lançamentos, em função de exceder o limite de arrecadações " +
                            "na visualização dos lançamentos!", vbExclamation)
            End If

            ' At entry 30011 the whole list is cleared and the total goes back to "0,00". Any
            ' amounts not checked by then drop out of the on-screen total.
            If CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.ListCount > 30010 Then
                CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.Clear()
                CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = "0,00"
            End If

        End If

    End Sub

End Module
