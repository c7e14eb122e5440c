' Drives a document-printing screen: Form_Load fills a combo of formatted documents and a combo of
' calculation types, the user picks a document and a selection, and sbbButtonBar_Imprime sends
' type 11 documents to a generic table loop and every other type to an employee loop. The employee
' loop builds one SQL over Funcionario, Pessoa and Lotacao from dadosSelecaoFuncionario and opens
' it into snpFuncionario. It then runs QueryHabilita and the shared formatting pipeline once per
' employee. The payment-office document (type 7, number 4) reuses that open snpFuncionario. It
' groups rows by a leading slice of cdLotacao, sums FichaFinanceira amounts into the topic/verba
' matrices, and writes the totals into per-user FDWORK38/39/40 tables before each formatted pass.
' locArrayReferencia ties every combo position to its document key, so it must be loaded before
' any click, selection or print handler runs.
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrImprimeDocumento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Employee selection criteria shared with the selection form. Form_Load registers it in
    ''' glbRotinas and seeds dtAte, frmSeleciona fills it, and both print paths read it to build SQL
    ''' and dates.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Key of one formatted document. locArrayReferencia keeps one per cboDocumento entry, with
    ''' slot 0 left as a zeroed placeholder, so combo ListIndex i maps to array index i + 1.
    ''' </summary>
    Friend Structure typReferencia
        Public cdTipoDocumento As Short
        Public nrDocumento As Short
        Public nrSequencia As Short
    End Structure

    ''' <summary>
    ''' One topic of the payment office. dsSqlVerbas collects the topic's verba codes as a comma
    ''' list that is used directly inside an SQL IN clause, e.g. "101,102" once the trailing comma
    ''' is trimmed.
    ''' </summary>
    Friend Structure typTopico
        Public dsTopico As String
        Public dsSqlVerbas As String
    End Structure

    ''' <summary>
    ''' One verba slot inside a topic. inOperacao "-" makes vlMensal subtract from the totals and
    ''' any other value adds. vlMensal is summed over the employees of one lotação group and reset
    ''' by OficioPagamento_ZeraVerbas.
    ''' </summary>
    Friend Structure typTopicoVerba
        Public cdVerba As String
        Public inOperacao As String
        Public vlMensal As Double
    End Structure

    Private loccdTipoDocumentoReduzido As Short
    Private locNrDocumento As Short
    Private locSeqDocumento As Short
    ''' <summary>
    ''' Employee snapshot opened by Imprime_Cadastro. OficioPagamento_Imprime and
    ''' OficioPagamento_Acumula_Valores read its current row, so the payment-office path must start
    ''' with it open and positioned on its first record.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset
    ''' <summary>
    ''' Number of non-dot mask characters up to the totalization level. It is used both to sort by a
    ''' prefix of cdLotacao and to cut the grouping key in OficioPagamento_Imprime.
    ''' </summary>
    Private locNroBytesNivel As Short
    Private snpDsIdentificador As VBLibrary.DAORecordset
    Private locArrayReferencia() As typReferencia
    ''' <summary>
    ''' The topic arrays and the verba matrices are 1-based. The first index of each matrix is the
    ''' topic nrSequencia and the second is the verba position within that topic, as filled by
    ''' OficioPagamento_CarregaVerbas.
    ''' </summary>
    Private locTopicoProventos() As typTopico
    Private locTopicoDescontos() As typTopico
    Private locVerbaProventos(,) As typTopicoVerba
    Private locVerbaDescontos(,) As typTopicoVerba
    ''' <summary>
    ''' Set by OficioPagamento_Gera_Query when any topic or group total is positive.
    ''' OficioPagamento_Imprime reads it to decide whether a lotação group is printed, then clears
    ''' it.
    ''' </summary>
    Private locFlagTemValor As Boolean
    ''' <summary>
    ''' Calculation type code found in cboTpCalculo_Leave. A nonzero value makes both print paths
    ''' copy the sequence combo text into glbDocumentoImpressao.SqCalculo.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Generic selection object for type 11 documents. It is created or reinitialized by the
    ''' "Seleciona" button, and Imprime_Tabela refuses to print while it is Nothing.
    ''' </summary>
    Private glfFDSelecionaBLL As clsFDSelecionaBLL

    'Função para imprimir Documento cadastro
    Private Sub Imprime_Cadastro()
        ' Prints the chosen document once per selected employee. It validates the input, builds
        ' and runs the employee SQL, and either hands off to the payment office or drives the
        ' formatting pipeline for each row.
        Dim sql As String = ""
        Dim locnomecaminhowork As String = ""

        Try
            Dim locibase As Short
            ' -1 has every bit set, so `supUtilizaQuery(9999) And locTipoCalculo` is true on the
            ' first pass. After it is set to 0 the test is false, which makes the informative
            ' fields load and process at most once per run.
            Dim locTipoCalculo As Short = -1 'para controlar a impressão de cabecalhos(observações)uma unica vez e nao para cada qdo quebrar'
            Dim lnlen As Short

            ' The calculation type combo is enabled only for type 8 documents (see
            ' cboDocumento_Click), so a selection is required only in that case.
            If cboTpCalculo.Enabled = True Then
                If cboTpCalculo.ListIndex = -1 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(cboTpCalculo)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' An organogram code of 0 means none was chosen, so BuscaOrganogramaPrincipal supplies
            ' one before the mask is looked up.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'tamanho do campo lotacao
            'tratamento deincluir o nivel de salto de pagina e o total 
            'na montagem da lotacao pode existir um nivel quebra.
            locibase = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' locibase is the deeper of the totalization and page-break levels, e.g. totalization
            ' 2 and page break 3 give 3. lnlen is only computed when that level is above 0;
            ' otherwise it stays 0.
            If locibase > 0 Then lnlen = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locibase))

            'monta nome tabela work funcionario (sempre como COMPLETADA.GERA FUNCIONÁRIOS INSERE DEMITIDOS)
            locnomecaminhowork = "Funcionario"
            'se data diferente do mês de referência ou mostra demitido/licenciado = sim ou mostra cedencia=sim criar a tabela de funcionario no VB: 
            'supondo que , na competencia de jan/07 seja solicitado o funcionario demitido em fev/06.Como o programa não grava nenhum registro 'histórico ele vai mostrar 
            'os dados contidos no funcionario/cargocomissao/contrato e como estaria fora de sua competencia iria acusar um 
            'ou mais erros que seriam ignorados por ele pode não reconhecer nenhuma vrb, isto como simulação de cálculo , por exemplo.
            If (Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
                ' A private work table is used when dtDe's month/year differs from glbDtRef, or
                ' when cession or function is requested. Its name is "Work" plus Timer6 formatted
                ' to six digits, and it is later swapped into the SQL by
                ' subTabWorkFuncionarioSubstituicao.
                locnomecaminhowork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locnomecaminhowork, dadosSelecaoFuncionario, False, False, False)
            End If
            'monta query para mutiplas matriculas
            'monta a tabela de selecao com nome da rotina dadosselecionafuncionario.nomerotinachamadora+usuario+ empresa;

            sql = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            ' The query joins employee, person and lotação. Which join links Funcionario to
            ' Lotacao depends on whether cdOrganograma exceeds 100, as handled below.
            sql = sql & "Funcionario.*, Funcionario.cdCargo as cargo, "
            sql = sql & " Lotacao.cdOrganograma, "
            sql = sql & " Lotacao.CdLotacao "
            sql = sql & " FROM Funcionario, Pessoa , Lotacao "

            ' Organogram codes above 100 join the per-user TMPSELECAOMATRICULAQUEBRA table, which
            ' GERATMPSELECAOMATRICULAQUEBRA fills before the SQL is run.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & ",TMPSELECAOMATRICULAQUEBRA"
            End If

            sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

            sql = sql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            If dadosSelecaoFuncionario.cdOrganograma > 100 Then 'inserido esta necessidade em 05-01-99
                ' On platform 2 both sides are wrapped in str() so the lotação codes compare as
                ' text. Other platforms compare the columns directly.
                If glbPlataforma = 2 Then
                    sql = sql & " AND str(Lotacao.cdLotacao) = str(TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra)"
                Else
                    sql = sql & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
                End If
            Else
                ' Organogram codes of 100 or less link the employee to the lotação through
                ' cdLocal, with no temporary table.
                sql = sql & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            'se nivel de quebra maior que 0 a lotacao for maior que 100 o sorteio é pelo centro de custo 

            'se cdorganograma>100 selecionou por cdlotação mascarado
            'fromatou o cdorganograma (lotacao)conforme mascara.Ao finalizar
            'a rotina volta ao original para não prejudicar o uso da variável 
            'no decorrer da execução do programa
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                'monta TMPSELECAOMATRICULAQUEBRA
                Call GERATMPSELECAOMATRICULAQUEBRA(locnomecaminhowork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' funSQLSelecao appends the selection filters. It must come after the WHERE clause and
            ' before the extra temp-table conditions and ORDER BY added below.
            sql = sql & funSQLSelecao(locnomecaminhowork, dadosSelecaoFuncionario)

            ' Limits the temporary rows to the current employee/contract pair and to this user's
            ' cdUsuario and nrUsuario, so rows written for other users are not joined.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & " and cdMatriculaTMP = cdMatricula"
                sql = sql & " and sqContratoTMP = sqContrato"
                sql = sql & " and cdUsuario =" & glbCdUsuario
                sql = sql & " and nrUsuario =" & glbNrUsuario
            End If

            'funcao dadosselecionalotacao somente montara mensagem de selecao
            'caso inclua aqui uma selecao vai duplicar o formula do relatorio
            If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
                ' Sorting first by a prefix of cdLotacao keeps the employees of each totalization
                ' group adjacent, which the control break in OficioPagamento_Imprime needs. E.g.
                ' mask "99.999.99" at level 2 gives a 5-character prefix.
                locNroBytesNivel = NroBytesNivelMascara(dadosSelecaoFuncionario.nrNivelTotalizacao)
                If locNroBytesNivel > 0 Then
                    '-- Tratamento do RDBMS
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                        ' inOrdemClass "N" orders by matrícula and contract. Any other value
                        ' orders by name first.
                        sql = sql & " Order By Substring(Lotacao.cdLotacao,1, " & locNroBytesNivel & "), cdMatricula, sqContrato, nmFuncionario "
                    Else
                        sql = sql & " Order By Substring(Lotacao.cdLotacao,1, " & locNroBytesNivel & "), nmFuncionario,cdMatricula, sqContrato "
                    End If
                Else
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                        sql = sql & " Order By cdMatricula, sqContrato, nmFuncionario "
                    Else
                        sql = sql & " Order By nmFuncionario,cdMatricula, sqContrato "
                    End If
                End If
            Else
                If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                    sql = sql & " Order By cdMatricula, sqContrato, nmFuncionario "
                Else
                    sql = sql & " Order By nmFuncionario,cdMatricula, sqContrato "
                End If
            End If

            'Condição modificada para substituição dos endidades funcionário, cargocomissão e contrato 
            'o select fica menos complicado.
            If locnomecaminhowork <> "Funcionario" Then
                ' When a work table was created above, the finished SQL is rewritten by
                ' subTabWorkFuncionarioSubstituicao so it reads from that table.
                sql = subTabWorkFuncionarioSubstituicao(locnomecaminhowork, sql)
            End If

            ' The snapshot lands in snpFuncionario, which stays open for the loop below or for
            ' OficioPagamento_Imprime, whichever closes it.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma, snpFuncionario) Then
                supSMsgBox("Erro ao acessar os dados", MsgBoxStyle.Exclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpFuncionario.EOF Then
                supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
            Else

                ' ListIndex + 1 skips placeholder slot 0 of locArrayReferencia. These fields tell
                ' the formatting pipeline which document is being printed.
                glbDocumentoImpressao.cdTipoDocumento = locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento      'documento escolhido
                glbDocumentoImpressao.nrDocumento = locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento      'documento escolhido

                glbDocumentoImpressao.nrSequencia = locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia       'sequencial do documento escolhido
                glbDocumentoImpressao.tpCalculo = locTpCalculo
                'Para tipo de cálculo 9-Décimo Salário este parâmetro é obrigatório
                If locTpCalculo <> 0 Then
                    ' The sequence is taken as the combo's text, e.g. "1", as loaded by
                    ' cboSqCalculoCarregarTabela.
                    glbDocumentoImpressao.SqCalculo = cboSqHabilitacao.Text
                End If
                'Caso não tenha sido informada uma data pelo usuário, o Programa obrigatoriamente deverá
                'utilizar a Data de Referência que é utilizada em todo o sistema. Passaremos a data de referência
                'para a query contida no Documento para Formatação.
                'Correção para ser apresentada uma data de cálculo com valor, no comando todos.

                If dadosSelecaoFuncionario.dtDe = "" Then
                    ' An empty start date falls back to glbDtRef, so fd_DataCalculo and the
                    ' payment-office competence month always receive a date.
                    dadosSelecaoFuncionario.dtDe = glbDtRef
                End If

                Dim Formulario As clrFDConteudoInformadoSeleciona

                ' When the document uses query 1001, the informed-content form opens modally for
                ' this document key before printing starts.
                If UtilizaQuery(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia, 1001) Then 'Se Relatório utiliza a Query de Conteúdo Informado
                    Formulario = supInicializaFormModal(Of frmFDConteudoInformadoSeleciona, clrFDConteudoInformadoSeleciona)()
                    Formulario.TipoDoc = locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento
                    Formulario.NumeroDoc = locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento
                    Formulario.SequenciaDoc = locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia
                    supAbreFormModal(Formulario, "", True)
                End If


                'Se ofício de pagamento (grupo 08 - documento 04) chama procedimento de impressão

                If locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento = 7 And locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento = 4 Then
                    ' The payment office takes over with snpFuncionario still on its first record.
                    ' It closes the recordset, finalizes printing and resets the pointer itself,
                    ' so this routine exits right away.
                    OficioPagamento_Imprime()
                    Exit Sub
                Else
                    ' Looks up the functional indicator for this document with code 49 and stores
                    ' it in the fd_ global read by the pipeline.
                    fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, 49)

                    'seta o começo da Impressão/formatação
                    If Not supInicializaImpressaoFormatacao(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia, "", 0, True) Then
                        ' If the formatting engine cannot start, the routine leaves without
                        ' touching the employee rows.
                        Exit Sub
                    End If

                    ' One repetition per employee row, taken from the snapshot's RecordCount.
                    glbFormataDocumento.nrRepeticoes = snpFuncionario.RecordCount

                    Do While Not snpFuncionario.EOF

                        ' glbRelatorioCancelado stops the loop, but finalization below still runs.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' These fd_ globals describe the current employee and date and are set
                        ' before QueryHabilita runs for this row.
                        fd_cdMatricula = snpFuncionario("cdMatricula").Value
                        fd_sqContrato = snpFuncionario("Sqcontrato").Value
                        fd_cdEscalaTrabalho = snpFuncionario("cdEscalaTrabalho").Value
                        fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                        'drop nas tabelas works para serem criadas no query habilita.
                        sql = "Drop Table FDWORK35_" & glbCdUsuario
                        ' The per-user FDWORK35/36/37 tables are dropped before each employee so
                        ' QueryHabilita can build them again. The result is not checked, so a
                        ' table that does not exist does not stop the loop.
                        supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

                        sql = "Drop Table FDWORK36_" & glbCdUsuario
                        supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

                        sql = "Drop Table FDWORK37_" & glbCdUsuario
                        supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

                        ' Runs the document's queries for this matrícula and contract with the
                        ' current selection criteria.
                        QueryHabilita(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, "", "", "", False, dadosSelecaoFuncionario, False, -1)

                        ' Informative fields load at most once (see the -1 flag). If loading
                        ' fails, the whole loop ends.
                        If supUtilizaQuery(9999) And locTipoCalculo Then
                            'Carrega a matriz de Campos Informativos
                            If supCarregaCamposInformativos() = False Then
                                Exit Do
                            End If

                            'Processa todos os Campos Informativos
                            supProcessaCamposInformativos()
                            locTipoCalculo = 0

                        End If

                        'Processa o corpo do Documento com as informações para Impressão/Formatação
                        supProcessaImpressaoFormatacao()

                        ' Every snapshot opened for this employee is closed and the matrix is
                        ' reset to size 0, so the next employee starts empty. glbErro is only the
                        ' loop counter here.
                        For glbErro = 1 To UBoundGlbMatrizSnapShot
                            glbMatrizSnapShot(glbErro).Close()
                        Next
                        Call ReDimGlbMatrizSnapShot(0)
                        snpFuncionario.MoveNext()
                    Loop

                    ' The loop has consumed the snapshot, so it is closed before the print job is
                    ' finalized.
                    snpFuncionario.Close()

                    'Finaliza o Programa de Impressão
                    supFinalizaImpressaoFormatacao(True)

                End If
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception is passed to the shared error handler, and the mouse pointer reset
            ' above is skipped.
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    'Função para imprimir tabela

    Private Sub Imprime_Tabela()
        ' Prints a type 11 document once per row of the generic selection. Each row's SQL feeds
        ' QueryHabilitaTabela and then the same formatting pipeline as the employee path.
        Dim sql As String = ""
        ' Same -1 flag as in Imprime_Cadastro: informative fields are processed only on the first
        ' row.
        Dim locTipoCalculo As Short = -1 'para controlar a impressão de cabecalhos(observações)uma unica vez e nao para cada qdo quebrar'

        'central formatacao desktop

        If glfFDSelecionaBLL Is Nothing Then
            ' The filter must first be chosen through the "Seleciona" button, which creates
            ' glfFDSelecionaBLL.
            supSMsgBox("Selecione o filtro para a emissão.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' LeituraDados loads the rows that EOF, MontaSqlDoRegistro and MoveNext then walk through.
        Call glfFDSelecionaBLL.LeituraDados()

        If glfFDSelecionaBLL.EOF Then
            supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
        Else

            glbDocumentoImpressao.cdTipoDocumento = locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento      'documento escolhido
            glbDocumentoImpressao.nrDocumento = locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento      'documento escolhido

            glbDocumentoImpressao.nrSequencia = locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia       'sequencial do documento escolhido
            ' The same document key and calculation fields as the employee path go into
            ' glbDocumentoImpressao.
            glbDocumentoImpressao.tpCalculo = locTpCalculo
            'Para tipo de cálculo 8-Limite e 9-Décimo Salário este parâmetro é obrigatório
            If locTpCalculo <> 0 Then
                glbDocumentoImpressao.SqCalculo = cboSqHabilitacao.Text
            End If

            Dim Formulario As clrFDConteudoInformadoSeleciona

            If UtilizaQuery(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia, 1001) Then 'Se Relatório utiliza a Query de Conteúdo Informado
                Formulario = supInicializaFormModal(Of frmFDConteudoInformadoSeleciona, clrFDConteudoInformadoSeleciona)()
                Formulario.TipoDoc = locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento
                Formulario.NumeroDoc = locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento
                Formulario.SequenciaDoc = locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia
                supAbreFormModal(Formulario, "", True)
            End If

            'seta o começo da Impressão/formatação
            If Not supInicializaImpressaoFormatacao(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia, "", 0, True) Then
                Exit Sub
            End If

            ' No row count is given here, unlike the employee path which passes RecordCount.
            glbFormataDocumento.nrRepeticoes = 0

            Do While Not glfFDSelecionaBLL.EOF

                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' MontaSqlDoRegistro builds the SQL for the current selection row, and
                ' QueryHabilitaTabela uses it to run the document's queries.
                sql = glfFDSelecionaBLL.MontaSqlDoRegistro()

                QueryHabilitaTabela(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, sql)

                If supUtilizaQuery(9999) And locTipoCalculo Then
                    'Carrega a matriz de Campos Informativos
                    If supCarregaCamposInformativos() = False Then
                        Exit Do
                    End If
                    'Processa todos os Campos Informativos
                    supProcessaCamposInformativos()
                    locTipoCalculo = 0
                End If
                'Processa o corpo do Documento com as informações para Impressão/Formatação
                supProcessaImpressaoFormatacao()

                ' Errors while closing are ignored so one failing Close does not stop the loop.
                ' Normal error handling resumes right after.
                On Error Resume Next
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next
                On Error GoTo 0
                ReDimGlbMatrizSnapShot(0)

                ' The BLL cursor moves forward. Once EOF is reached, the print job is finalized.
                glfFDSelecionaBLL.MoveNext()
            Loop

            'Finaliza o Programa de Impressão
            supFinalizaImpressaoFormatacao(True)

        End If

        'central formatacao desktop
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    'PROCEDIMENTOS PARA IMPRESSÃO DE OFÍCIO DE PAGAMENTO (GRUPO 08 DOC 04)
    'PORTADO DE VB PARA TORRAVO
    'INÍCIO DOS PROCESSOS

    Private Sub OficioPagamento_CarregaVerbas()

        'CARREGA O TIPO DE RELATÓRIO SENDO TOTALIZADO E PREENCHE
        'AS MATRIZES COM OS DADOS
        'Acerto para Torravo

        Dim snpForm As VBLibrary.DAORecordset = Nothing

        ' Sizes and fills the topic arrays and verba matrices from FD_OFPG_topico and
        ' FD_OFPG_topicoverba, first for proventos (cdGrupo 0), then for descontos (cdGrupo 1).
        ' Each group takes two passes: one finds the highest nrSequencia and the largest verba
        ' count, the other fills. E.g. topics 1 and 3 with 2 and 4 verbas give
        ' locTopicoProventos(3) and locVerbaProventos(3, 5).
        Try
            Dim i As Short
            Dim locQuantidadeTopico As Short = 0
            Dim locQuantidadeVerba As Short = 0
            Dim locNroTpTopico As Short

            '------------------ PROVENTOS
            glbSQL = "SELECT * FROM FD_OFPG_topico where cdGrupo = 0"
            ' If the topic query fails, the routine leaves with the arrays as they were.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma, snpForm) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no topics, a single "Sem Tópico" entry holding verba "0" is created.
            ' locQuantidadeVerba is 0 here, so the matrix is (1, 1), and dsSqlVerbas "0," is
            ' trimmed to "0" at the end.
            If snpForm.EOF Then

                'INSERE O TÓPICO 0-SEM TÓPICO
                ReDim locTopicoProventos(1)
                ReDim locVerbaProventos(1, locQuantidadeVerba + 1)
                locVerbaProventos(1, 1).cdVerba = "0"
                locVerbaProventos(1, 1).inOperacao = "+"
                locTopicoProventos(1).dsSqlVerbas = locTopicoProventos(1).dsSqlVerbas & 0 & ","
                locTopicoProventos(1).dsTopico = "Sem Tópico"

            Else

                Do Until snpForm.EOF

                    'CALCULA O Nº MÁXIMO DE TÓPICOS EXISTENTES
                    If snpForm("nrSequencia").Value > locQuantidadeTopico Then
                        ' The highest nrSequencia becomes the array bound, so gaps in the
                        ' numbering leave entries with empty descriptions and verba lists.
                        locQuantidadeTopico = snpForm("nrSequencia").Value
                    End If

                    'SELECIONA AS VERBAS DE CADA TÓPICO
                    glbSQL = "SELECT * FROM FD_OFPG_topicoverba where cdGrupo = 0 and nrSequencia = " & snpForm("nrSequencia").Value & " Order By cdVerba"
                    ' Without an output recordset, supCreateRecordset returns the rows in
                    ' glbSnapShot. Only the row count is used in this pass.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then
                        If glbSnapShot.RecordCount > locQuantidadeVerba Then
                            locQuantidadeVerba = glbSnapShot.RecordCount
                        End If
                        glbSnapShot.Close()
                    End If

                    snpForm.MoveNext()

                Loop

                ' The topic snapshot is rewound so the second pass can fill the arrays that were
                ' just sized.
                snpForm.MoveFirst()

                ReDim locTopicoProventos(locQuantidadeTopico)
                ' The verba dimension gets one column more than the largest topic. Columns never
                ' filled keep vlMensal 0 and add nothing to totals.
                ReDim locVerbaProventos(locQuantidadeTopico, locQuantidadeVerba + 1)

                locNroTpTopico = 0
                Do Until snpForm.EOF

                    'SELECIONA AS VERBAS DE CADA TÓPICO
                    glbSQL = "SELECT * FROM FD_OFPG_topicoverba where cdGrupo = 0 and nrSequencia = " & snpForm("nrSequencia").Value & " Order By cdVerba"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then

                        ' Reset for each topic, so every topic's verbas start at column 1 in
                        ' cdVerba order.
                        locNroTpTopico = 0

                        Do Until glbSnapShot.EOF

                            locNroTpTopico = locNroTpTopico + 1

                            locVerbaProventos(snpForm("nrSequencia").Value, locNroTpTopico).cdVerba = glbSnapShot("cdVerba").Value
                            ' A null inOperacao counts as "+", so such a verba is added.
                            locVerbaProventos(snpForm("nrSequencia").Value, locNroTpTopico).inOperacao = If(IsNull(glbSnapShot("inOperacao").Value), "+", glbSnapShot("inOperacao").Value)
                            ' Each code is followed by a comma to build the IN list, e.g.
                            ' "101,102,". The final comma is removed after both groups are loaded.
                            locTopicoProventos(snpForm("nrSequencia").Value).dsSqlVerbas = locTopicoProventos(snpForm("nrSequencia").Value).dsSqlVerbas & glbSnapShot("cdVerba").Value & ","
                            locTopicoProventos(snpForm("nrSequencia").Value).dsTopico = snpForm("dsTopico").Value
                            glbSnapShot.MoveNext()

                        Loop

                        glbSnapShot.Close()

                    End If

                    snpForm.MoveNext()

                Loop

            End If

            '------------------ DESCONTOS
            snpForm.Close()

            ' The counters are reset so the descontos arrays are sized only from cdGrupo 1.
            locQuantidadeTopico = 0
            locQuantidadeVerba = 0

            glbSQL = "SELECT * FROM FD_OFPG_topico where cdGrupo = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma, snpForm) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Same "Sem Tópico" fallback as for proventos, applied to the descontos arrays.
            If snpForm.EOF Then

                'INSERE O TÓPICO 0-SEM TÓPICO
                ReDim locTopicoDescontos(1)
                ReDim locVerbaDescontos(1, locQuantidadeVerba + 1)
                locVerbaDescontos(1, 1).cdVerba = "0"
                locVerbaDescontos(1, 1).inOperacao = "+"
                locTopicoDescontos(1).dsSqlVerbas = locTopicoDescontos(1).dsSqlVerbas & 0 & ","
                locTopicoDescontos(1).dsTopico = "Sem Tópico"

            Else

                Do Until snpForm.EOF

                    'CALCULA O Nº MÁXIMO DE TÓPICOS EXISTENTES
                    If snpForm("nrSequencia").Value > locQuantidadeTopico Then
                        locQuantidadeTopico = snpForm("nrSequencia").Value
                    End If

                    'SELECIONA AS VERBAS DE CADA TÓPICO
                    glbSQL = "SELECT * FROM FD_OFPG_topicoverba where cdGrupo = 1 and nrSequencia = " & snpForm("nrSequencia").Value & " Order By cdVerba"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then
                        If glbSnapShot.RecordCount > locQuantidadeVerba Then
                            locQuantidadeVerba = glbSnapShot.RecordCount
                        End If
                        glbSnapShot.Close()
                    End If

                    snpForm.MoveNext()

                Loop

                ' Rewinds the descontos topic snapshot for the filling pass.
                snpForm.MoveFirst()

                ReDim locTopicoDescontos(locQuantidadeTopico)
                ' Same sizing rule as proventos: highest topic number by largest verba count plus
                ' one.
                ReDim locVerbaDescontos(locQuantidadeTopico, locQuantidadeVerba + 1)

                locNroTpTopico = 0
                Do Until snpForm.EOF

                    'SELECIONA AS VERBAS DE CADA TÓPICO
                    glbSQL = "SELECT * FROM FD_OFPG_topicoverba where cdGrupo = 1 and nrSequencia = " & snpForm("nrSequencia").Value & " Order By cdVerba"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then

                        locNroTpTopico = 0

                        Do Until glbSnapShot.EOF

                            locNroTpTopico = locNroTpTopico + 1

                            locVerbaDescontos(snpForm("nrSequencia").Value, locNroTpTopico).cdVerba = glbSnapShot("cdVerba").Value
                            locVerbaDescontos(snpForm("nrSequencia").Value, locNroTpTopico).inOperacao = If(IsNull(glbSnapShot("inOperacao").Value), "+", glbSnapShot("inOperacao").Value)
                            locTopicoDescontos(snpForm("nrSequencia").Value).dsSqlVerbas = locTopicoDescontos(snpForm("nrSequencia").Value).dsSqlVerbas & glbSnapShot("cdVerba").Value & ","
                            locTopicoDescontos(snpForm("nrSequencia").Value).dsTopico = snpForm("dsTopico").Value
                            glbSnapShot.MoveNext()

                        Loop

                        glbSnapShot.Close()

                    End If

                    snpForm.MoveNext()

                Loop

            End If

            ' The descontos topic snapshot is closed here; the proventos one was closed before the
            ' descontos query.
            snpForm.Close()

            'ELIMINA A VÍRGULA FINAL, QUE TORNA A SQL INVÁLIDA.
            For i = 1 To UBound6(locTopicoProventos, 1)
                ' Drops the last character, e.g. "101,102," becomes "101,102", so the list can go
                ' straight into an SQL IN clause.
                locTopicoProventos(i).dsSqlVerbas = Mid(locTopicoProventos(i).dsSqlVerbas, 1, Len6(locTopicoProventos(i).dsSqlVerbas) - 1)
            Next
            For i = 1 To UBound6(locTopicoDescontos, 1)
                locTopicoDescontos(i).dsSqlVerbas = Mid(locTopicoDescontos(i).dsSqlVerbas, 1, Len6(locTopicoDescontos(i).dsSqlVerbas) - 1)
            Next

        Catch ex As Exception
            ' Any exception is passed to the shared error handler.
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empties this user's three payment-office work tables so each lotação group is written into
    ''' clean tables. Results are not checked.
    ''' </summary>
    Public Sub OficioPagamento_Deleta()

        Dim sql As String

        Try
            sql = "Delete * from FDWORK38_" & glbCdUsuario
            supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)
            sql = "Delete * from FDWORK39_" & glbCdUsuario
            supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)
            sql = "Delete * from FDWORK40_" & glbCdUsuario
            supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub OficioPagamento_Gera_Query(ByVal parLotacao As Object)

        ' Writes one lotação group's results. Each proventos topic becomes a row in FDWORK39 and
        ' each descontos topic a row in FDWORK40, and one summary row goes to FDWORK38. E.g.
        ' verbas 100 "+" and 20 "-" give a topic value of 80; proventos 80 and descontos 30 give a
        ' net of 50. Each value is also written out in words via NumeroPorExtenso.
        Dim sqlinsert As String = ""
        Dim locDsUnidade As String = ""
        Dim locLOBAux As String = ""
        Dim loci As Short
        Dim locj As Short
        Dim locTotalProventos As Double
        Dim locTotalDescontos As Double
        Dim locTotalLiquido As Double
        Dim locTotalValor As Double
        Dim locDataCalculo As Object

        ' The competence date is formatted as dd/mm/yyyy and its month and year later fill
        ' dsMesAnoFolha.
        locDataCalculo = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

        ' The key is a cdLotacao prefix, so the name is found only when a lotação's code equals
        ' that prefix exactly. Quotes inside it are doubled before the value is wrapped in double
        ' quotes.
        glbSQL = "SELECT * from Lotacao where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " and cdLotacao = " & Chr(34) & supDuplicaAspas(parLotacao) & Chr(34)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' When no lotação matches, dsQuebra is written as an empty string.
        If Not glbSnapShot.EOF Then

            locDsUnidade = glbSnapShot("nmLotacao").Value

        End If

        glbSnapShot.Close()

        'GRAVA NA TABELA DE PROVENTOS
        locTotalProventos = 0
        locTotalDescontos = 0
        ' For each proventos topic, the signed verba values are summed into the topic total and
        ' into the group's proventos total.
        For loci = 1 To UBound6(locTopicoProventos, 1)

            locTotalValor = 0

            ' The loop covers every verba column, including the padding column. Unfilled columns
            ' have vlMensal 0, so they add nothing.
            For locj = 1 To UBound6(locVerbaProventos, 2)
                If locVerbaProventos(loci, locj).inOperacao = "-" Then
                    locTotalValor = locTotalValor - locVerbaProventos(loci, locj).vlMensal
                    locTotalProventos = locTotalProventos - locVerbaProventos(loci, locj).vlMensal
                Else
                    locTotalValor = locTotalValor + locVerbaProventos(loci, locj).vlMensal
                    locTotalProventos = locTotalProventos + locVerbaProventos(loci, locj).vlMensal
                End If
            Next

            ' Any positive topic total marks the group as having something to print.
            If locTotalValor > 0 Then
                locFlagTemValor = True
            End If

            sqlinsert = "Insert Into FDWORK39_" & glbCdUsuario & " ("
            sqlinsert = sqlinsert & "nrSequencia,"
            sqlinsert = sqlinsert & "dsTopico,"
            sqlinsert = sqlinsert & "vlTopico,"
            sqlinsert = sqlinsert & "dsExtenso) Values ("
            ' The loop index is written as nrSequencia, which matches the topic numbering used
            ' when the arrays were filled.
            sqlinsert = sqlinsert & loci & ","
            sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(locTopicoProventos(loci).dsTopico) & Chr(34) & ","
            ' supConverteNumeroFormatoAmericano puts the value in the number format expected by
            ' the SQL text.
            sqlinsert = sqlinsert & supConverteNumeroFormatoAmericano(locTotalValor) & ","
            sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(glbGenericas.NumeroPorExtenso(CDec(locTotalValor), True)) & Chr(34) & ")"
            supCreateRecordset(sqlinsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)
        Next

        For loci = 1 To UBound6(locTopicoDescontos, 1)

            locTotalValor = 0

            ' Descontos topics are summed the same way, into the descontos total.
            For locj = 1 To UBound6(locVerbaDescontos, 2)
                If locVerbaDescontos(loci, locj).inOperacao = "-" Then
                    locTotalValor = locTotalValor - locVerbaDescontos(loci, locj).vlMensal
                    locTotalDescontos = locTotalDescontos - locVerbaDescontos(loci, locj).vlMensal
                Else
                    locTotalValor = locTotalValor + locVerbaDescontos(loci, locj).vlMensal
                    locTotalDescontos = locTotalDescontos + locVerbaDescontos(loci, locj).vlMensal
                End If
            Next

            If locTotalValor > 0 Then
                locFlagTemValor = True
            End If

            sqlinsert = "Insert Into FDWORK40_" & glbCdUsuario & " ("
            sqlinsert = sqlinsert & "nrSequencia,"
            sqlinsert = sqlinsert & "dsTopico,"
            sqlinsert = sqlinsert & "vlTopico,"
            sqlinsert = sqlinsert & "dsExtenso) Values ("
            sqlinsert = sqlinsert & loci & ","
            sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(locTopicoDescontos(loci).dsTopico) & Chr(34) & ","
            sqlinsert = sqlinsert & supConverteNumeroFormatoAmericano(locTotalValor) & ","
            sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(glbGenericas.NumeroPorExtenso(CDec(locTotalValor), True)) & Chr(34) & ")"
            supCreateRecordset(sqlinsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

        Next

        ' Net is proventos minus descontos, each already signed by inOperacao.
        locTotalLiquido = locTotalProventos - locTotalDescontos

        ' The group also counts as printable when any group-level total is positive, even if no
        ' single topic was.
        If locTotalLiquido > 0 Or locTotalProventos > 0 Or locTotalDescontos > 0 Then
            locFlagTemValor = True
        End If

        'GRAVA NA TABELA DA QUEBRA
        sqlinsert = "Insert Into FDWORK38_" & glbCdUsuario & " ("
        sqlinsert = sqlinsert & "dsQuebra,"
        sqlinsert = sqlinsert & "dsMesAnoFolha,"
        sqlinsert = sqlinsert & "dsDataEmissao,"
        sqlinsert = sqlinsert & "nrTotalProventos,"
        sqlinsert = sqlinsert & "dsTotalProventos,"
        sqlinsert = sqlinsert & "nrTotalDescontos,"
        sqlinsert = sqlinsert & "dsTotalDescontos,"
        sqlinsert = sqlinsert & "nrTotalLiquido,"
        sqlinsert = sqlinsert & "dsTotalLiquido) Values ("
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(locDsUnidade) & Chr(34) & ","
        locLOBAux = ""
        ' Month name of the competence, trimmed, followed by "/" and the four-digit year.
        locLOBAux = Trim(MesExtenso(Month(locDataCalculo))) & "/" & Year(locDataCalculo)
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(locLOBAux) & Chr(34) & ","
        locLOBAux = ""
        ' The emission date comes from the system clock in the form day "de" month name "de" year.
        locLOBAux = locLOBAux & Day(Now()) & " de " & Trim(MesExtenso(Month(Now()))) & " de " & Year(Now())
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(locLOBAux) & Chr(34) & ","
        sqlinsert = sqlinsert & supConverteNumeroFormatoAmericano(locTotalProventos) & ","
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(glbGenericas.NumeroPorExtenso(CDec(locTotalProventos), True)) & Chr(34) & ","
        sqlinsert = sqlinsert & supConverteNumeroFormatoAmericano(locTotalDescontos) & ","
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(glbGenericas.NumeroPorExtenso(CDec(locTotalDescontos), True)) & Chr(34) & ","
        sqlinsert = sqlinsert & supConverteNumeroFormatoAmericano(locTotalLiquido) & ","
        sqlinsert = sqlinsert & Chr(34) & supDuplicaAspas(glbGenericas.NumeroPorExtenso(CDec(locTotalLiquido), True)) & Chr(34) & ")"
        ' One summary row per group. The table is emptied between groups by
        ' OficioPagamento_Deleta.
        supCreateRecordset(sqlinsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma)

    End Sub

    Private Sub OficioPagamento_ZeraVerbas()

        ' Clears only vlMensal in both matrices and keeps cdVerba and inOperacao, so the topic
        ' layout from OficioPagamento_CarregaVerbas is reused for the next group.
        Try
            Dim i As Short
            Dim j As Short

            For i = 1 To UBound6(locTopicoProventos, 1)
                For j = 1 To UBound6(locVerbaProventos, 2)
                    locVerbaProventos(i, j).vlMensal = 0
                Next
            Next

            For i = 1 To UBound6(locTopicoDescontos, 1)
                For j = 1 To UBound6(locVerbaDescontos, 2)
                    locVerbaDescontos(i, j).vlMensal = 0
                Next
            Next

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub OficioPagamento_Imprime()

        ' Prints the payment office as a control break over snpFuncionario. Rows whose cdLotacao
        ' starts with the same locNroBytesNivel characters are accumulated together. When the
        ' prefix changes, the previous group is written by OficioPagamento_Gera_Query and printed
        ' if it has a positive value, then the matrices and tables are reset. The last group is
        ' flushed after the loop.
        Dim locLotacao As String = ""

        Try
            ' Same -1 flag as in the other print loops: informative fields are processed once.
            Dim locTipoCalculo As Short = -1 'para controlar a impressão de cabecalhos(observações)uma unica vez e nao para cada qdo quebrar'
            Dim locDblinhasimp As Double
            Dim locMatricula As Integer
            Dim locSqContrato As Short

            ' A level of 0 becomes 1, so the lotação count below always queries a real level.
            If dadosSelecaoFuncionario.nrNivelOrganograma = 0 Then
                dadosSelecaoFuncionario.nrNivelOrganograma = 1
            End If

            ' A progress window is shown. It is destroyed at the end or when formatting fails to
            ' start.
            InstanciaProgressoCria("", 1, True, "Ofício de Pagamento", "Gerando...", "", "", False)
            InstanciaProgressoAtualiza("Ofício de Pagamento", "Inicializando...", "", "", 0)

            '* cria tabelas de trabalho
            OficioPagamento_Cria()
            'CARREGA OS DADOS DAS VERBAS DO TIPO DE RELATÓRIO
            OficioPagamento_CarregaVerbas()
            ' Without at least one proventos topic and one descontos topic the document cannot be
            ' built, so the user is asked to set them up.
            If UBound6(locTopicoProventos, 1) = 0 Then
                supSMsgBox("Personalize os Tópicos das verbas de Proventos / Vantagens", MsgBoxStyle.Exclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If UBound6(locTopicoDescontos, 1) = 0 Then
                supSMsgBox("Personalize os Tópicos das verbas de Descontos", MsgBoxStyle.Exclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'ZERA AS VERBAS DA MATRIZ
            OficioPagamento_ZeraVerbas()
            'CARREGA OS DADOS DA VERBA E PREENCHE A MATRIZ
            'ANTES DE IMPRESSÃO
            OficioPagamento_Deleta()
            'CARREGA OS PARÂMETROS DE IMPRESSÃO
            InstanciaProgressoAtualiza("Ofício de Pagamento", "Selecionando...", "", "", 0)

            'Acerto para Torravo
            locNroBytesNivel = NroBytesNivelMascara(dadosSelecaoFuncionario.nrNivelTotalizacao)

            ' Looks up the functional indicator for the chosen document with code 49, as in
            ' Imprime_Cadastro.
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, 49)

            'seta o começo da Impressão/formatação
            If Not supInicializaImpressaoFormatacao(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrSequencia, "", 0, True) Then
                InstanciaProgressoDestroi()
                Exit Sub
            End If

            'MONTA A QUERY DA TABELA QUE LERÁ OS DADOS
            glbSQL = "SELECT * from Lotacao where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " and nrNivel = " & dadosSelecaoFuncionario.nrNivelOrganograma

            ' The repetition count is the number of lotações at the chosen organogram level, or 1
            ' when there are none.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glbFormataDocumento.nrRepeticoes = glbSnapShot.RecordCount
            Else
                glbFormataDocumento.nrRepeticoes = 1
            End If

            glbSnapShot.Close()

            ' The first group key and the employee handed to QueryHabilita come from the row
            ' snpFuncionario is on when this routine starts.
            locLotacao = Mid(snpFuncionario("cdLotacao").Value, 1, locNroBytesNivel)
            locMatricula = snpFuncionario("cdMatricula").Value
            locSqContrato = snpFuncionario("Sqcontrato").Value

            locDblinhasimp = 0
            locFlagTemValor = False

            ' E.g. with a 4-character prefix and rows "0101…", "0101…", "0102…": the first two
            ' rows accumulate, and the third triggers Gera_Query("0101"), possible printing, and a
            ' reset.
            Do While Not snpFuncionario.EOF

                locDblinhasimp = locDblinhasimp + 1

                ' The progress bar shows the row count and the number of rows visited.
                InstanciaProgressoAtualiza("Ofício de Pagamento", "Gerando...", snpFuncionario.RecordCount, locDblinhasimp, 0)

                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' Rows in the same group add their FichaFinanceira values to the matrices.
                If locLotacao = Mid(snpFuncionario("cdLotacao").Value, 1, locNroBytesNivel) Then
                    OficioPagamento_Acumula_Valores()
                Else
                    ' The prefix changed, so the previous group's totals go into the work tables
                    ' before anything is printed.
                    OficioPagamento_Gera_Query(locLotacao)
                    ' Groups with no positive total are skipped without printing.
                    If locFlagTemValor Then
                        locFlagTemValor = False
                        ' These fd_ globals are taken from the current row, while QueryHabilita
                        ' gets the matrícula and contract stored for the group.
                        fd_cdMatricula = snpFuncionario("cdMatricula").Value
                        fd_sqContrato = snpFuncionario("Sqcontrato").Value
                        fd_cdEscalaTrabalho = snpFuncionario("cdEscalaTrabalho").Value
                        fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                        QueryHabilita(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locMatricula, locSqContrato, "", "", "", False, dadosSelecaoFuncionario, False, -1)

                        If supUtilizaQuery(9999) And locTipoCalculo Then
                            'Carrega a matriz de Campos Informativos
                            If supCarregaCamposInformativos() = False Then
                                ' If the informative fields fail to load, the loop ends and the
                                ' remaining groups are not printed.
                                Exit Do
                            End If

                            'Processa todos os Campos Informativos
                            supProcessaCamposInformativos()
                            locTipoCalculo = 0

                        End If

                        'Processa o corpo do Documento com as informações para Impressão/Formatação
                        supProcessaImpressaoFormatacao()
                        ' Each group's snapshots are closed and the matrix is reset to 0 before
                        ' the next group.
                        For glbErro = 1 To UBoundGlbMatrizSnapShot
                            glbMatrizSnapShot(glbErro).Close()
                        Next
                        Call ReDimGlbMatrizSnapShot(0)

                    End If

                    ' Starts the next group from the current row: new key, zeroed values, emptied
                    ' work tables and stored matrícula/contract.
                    locLotacao = Mid(snpFuncionario("cdLotacao").Value, 1, locNroBytesNivel)
                    OficioPagamento_ZeraVerbas()
                    OficioPagamento_Deleta()
                    locMatricula = snpFuncionario("cdMatricula").Value
                    locSqContrato = snpFuncionario("Sqcontrato").Value

                End If
                snpFuncionario.MoveNext()
            Loop

            ' The last group never meets a prefix change inside the loop, so it is written and
            ' printed here.
            OficioPagamento_Gera_Query(locLotacao)
            If locFlagTemValor Then
                locFlagTemValor = False
                QueryHabilita(locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento, locArrayReferencia(cboDocumento.ListIndex + 1).nrDocumento, locMatricula, locSqContrato, "", "", "", False, dadosSelecaoFuncionario, False, -1)

                ' Here a failed load only skips processing the informative fields. The final group
                ' is still printed.
                If supUtilizaQuery(9999) And locTipoCalculo Then
                    'Carrega a matriz de Campos Informativos
                    If supCarregaCamposInformativos() Then
                        'Processa todos os Campos Informativos
                        supProcessaCamposInformativos()
                    End If
                    locTipoCalculo = 0
                End If

                'Processa o corpo do Documento com as informações para Impressão/Formatação
                supProcessaImpressaoFormatacao()

                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next

                Call ReDimGlbMatrizSnapShot(0)

            End If

            ' Cleanup order: progress window, employee snapshot, then finalizing the print job.
            InstanciaProgressoDestroi()

            snpFuncionario.Close()

            'Finaliza o Programa de Impressão
            supFinalizaImpressaoFormatacao(True)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub OficioPagamento_Cria()

        'VERIFICA E CRIA AS TABELAS NECESSÁRIAS PARA IMPRESSÃO

        Try
            ' Each work table is created only when AuditaBaseDados reports it missing, so repeated
            ' runs keep existing tables and their structure. Names carry glbCdUsuario so users do
            ' not share rows.
            If Not AuditaBaseDados("GP", "FDWORK38_" & glbCdUsuario, "", "", 0) Then
                'A TABELA NÃO EXISTE, CRIA-LA
                If supCreateRecordset("CREATE TABLE FDWORK38_" & glbCdUsuario & " (" & _
                                "dsQuebra TEXT (50)," & _
                                "dsMesAnoFolha TEXT (14)," & _
                                "dsDataEmissao TEXT (23)," & _
                                "nrTotalProventos DOUBLE," & _
                                "dsTotalProventos MEMO," & _
                                "nrTotalDescontos DOUBLE," & _
                                "dsTotalDescontos MEMO," & _
                                "nrTotalLiquido DOUBLE," & _
                                "dsTotalLiquido MEMO" & _
                                ")", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma) = True Then
                    ' On platform 1 the table definitions are refreshed after a successful create
                    ' so the new table is seen.
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

            ' Proventos topic table: one row per topic with value and value in words.
            If Not AuditaBaseDados("GP", "FDWORK39_" & glbCdUsuario, "", "", 0) Then
                'A TABELA NÃO EXISTE, CRIA-LA
                If supCreateRecordset("CREATE TABLE FDWORK39_" & glbCdUsuario & " (" & _
                                "nrSequencia INTEGER," & _
                                "dsTopico TEXT (50)," & _
                                "vlTopico DOUBLE," & _
                                "dsExtenso MEMO" & _
                                ")", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

            ' Descontos topic table, with the same columns as FDWORK39.
            If Not AuditaBaseDados("GP", "FDWORK40_" & glbCdUsuario, "", "", 0) Then
                'A TABELA NÃO EXISTE, CRIA-LA
                If supCreateRecordset("CREATE TABLE FDWORK40_" & glbCdUsuario & " (" & _
                                "nrSequencia INTEGER," & _
                                "dsTopico TEXT (50)," & _
                                "vlTopico DOUBLE," & _
                                "dsExtenso MEMO" & _
                                ")", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSomenteExecute, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub OficioPagamento_Acumula_Valores()

        ' Adds the current employee's FichaFinanceira amounts into the matrices, one query per
        ' topic. Rows are filtered by matrícula and contract, by the first day of dtDe's month, by
        ' tpCalculo 9, by sqHabilitacao 1, and by the topic's verba list. Each row's vlMensal goes
        ' to the first column whose cdVerba matches, e.g. two rows of verba 101 valued 50 and 30
        ' add 80 to that slot.
        Dim locNroTpProvento As Short
        Dim locNroTpDesconto As Short
        Dim locForm2 As VBLibrary.DAORecordset = Nothing

        For locNroTpProvento = 1 To UBound6(locTopicoProventos, 1)

            glbSQL = "Select * from FichaFinanceira"
            glbSQL = glbSQL & " where (cdMatricula = " & snpFuncionario("cdMatricula").Value & " and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            ' The competence becomes "01/" plus dtDe's mm/yyyy, reformatted as mm/dd/yyyy between
            ' # delimiters.
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            ' The calculation type is fixed at 9 here and does not depend on locTpCalculo.
            glbSQL = glbSQL & " and tpCalculo = " & 9 'Décimo Terceiro Salário
            glbSQL = glbSQL & " and sqHabilitacao = 1"
            glbSQL = glbSQL & " and FichaFinanceira.cdVerba in (" & locTopicoProventos(locNroTpProvento).dsSqlVerbas & ")"

            ' A failed proventos query leaves only the proventos loop, so descontos are still
            ' accumulated.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma, locForm2) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit For
            End If

            Dim locNroVerbaProvento As Short

            If Not locForm2.EOF Then
                Do While Not locForm2.EOF
                    ' Linear search of the topic's columns. The first match takes the value and
                    ' the search stops.
                    For locNroVerbaProvento = 1 To UBound6(locVerbaProventos, 2)
                        If locForm2("cdVerba").Value = locVerbaProventos(locNroTpProvento, locNroVerbaProvento).cdVerba Then
                            locVerbaProventos(locNroTpProvento, locNroVerbaProvento).vlMensal = locVerbaProventos(locNroTpProvento, locNroVerbaProvento).vlMensal + locForm2("vlMensal").Value
                            Exit For
                        End If
                    Next
                    locForm2.MoveNext()
                Loop
                locForm2.Close()
            Else
                locForm2.Close()
            End If
        Next

        ' Descontos are accumulated the same way, into locVerbaDescontos.
        For locNroTpDesconto = 1 To UBound6(locTopicoDescontos, 1)
            glbSQL = "Select * from FichaFinanceira"
            glbSQL = glbSQL & " where (cdMatricula = " & snpFuncionario("cdMatricula").Value & " and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & 9 'Décimo Terceiro Salário
            glbSQL = glbSQL & " and sqHabilitacao = 1"
            glbSQL = glbSQL & " and FichaFinanceira.cdVerba in (" & locTopicoDescontos(locNroTpDesconto).dsSqlVerbas & ")"

            ' A failed descontos query leaves the routine, so the later descontos topics get
            ' nothing for this employee.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma, locForm2) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Dim locNroVerbaDesconto As Short

            If Not locForm2.EOF Then
                Do While Not locForm2.EOF
                    For locNroVerbaDesconto = 1 To UBound6(locVerbaDescontos, 2)
                        If locForm2("cdVerba").Value = locVerbaDescontos(locNroTpDesconto, locNroVerbaDesconto).cdVerba Then
                            locVerbaDescontos(locNroTpDesconto, locNroVerbaDesconto).vlMensal = locVerbaDescontos(locNroTpDesconto, locNroVerbaDesconto).vlMensal + locForm2("vlMensal").Value
                            Exit For
                        End If
                    Next
                    locForm2.MoveNext()
                Loop
                locForm2.Close()
            Else
                locForm2.Close()
            End If
        Next

    End Sub

    'FIM DOS PROCESSOS DE OFÍCIO DE PAGAMENTO

    Public Sub cboDocumento_Click()

        ' Resets the calculation-type controls on each document change. Only type 8 documents
        ' enable the type combo and show the sequence combo, which is cleared so stale sequences
        ' are not reused.
        Try
            cboTpCalculo.Enabled = False
            lblTpCalculo.Enabled = False

            cboTpCalculo.ListIndex = -1

            ' ListIndex + 1 maps the combo position to its locArrayReferencia entry.
            If locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento = 8 Then
                cboTpCalculo.Enabled = True
                lblTpCalculo.Enabled = True

                Label1.Visible = True
                cboSqHabilitacao.Visible = True
                cboSqHabilitacao.Clear()

            Else
                cboTpCalculo.Enabled = False
                lblTpCalculo.Enabled = False

                Label1.Visible = False
                cboSqHabilitacao.Visible = False

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try

    End Sub


    Public Sub cboDocumento_Leave()
        Try
            ' The sequence combo is cleared only when the document field is valid and filled.
            If supValidaCampo(cboDocumento) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(cboDocumento) = False Then
                Exit Sub
            End If

            cboSqHabilitacao.Clear()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub cboTpCalculo_Leave()
        Try
            ' Turns the chosen description into its cdTipoCalculo and, for a nonzero code, reloads
            ' the sequence combo.
            If supValidaCampo(cboTpCalculo) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(cboTpCalculo) = False Then
                Exit Sub
            End If

            ' pega codigo do tipocalculo
            glbSQL = "SELECT * FROM TipoCalculo"
            ' Single quotes in the description are doubled so the text stays one SQL literal.
            glbSQL = glbSQL & " WHERE DsTipoCalculo = '" & Replace(cboTpCalculo.Text, "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                ' With no matching row, locTpCalculo keeps its previous value.
                locTpCalculo = glbSnapShot("cdTipoCalculo").Value
            End If

            glbSnapShot.Close()

            ' se prencheu o tipo calculo
            If locTpCalculo <> 0 Then
                Label1.Visible = True
                cboSqHabilitacao.Visible = True

                ' Sequences are loaded for the system reference date glbDtRef.
                cboSqCalculoCarregarTabela(cboSqHabilitacao, locTpCalculo, glbDtRef)
            Else
                Label1.Visible = False
                cboSqHabilitacao.Visible = False
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the sequence combo: always "1" (preselected) for a nonzero type, plus 2 to the highest
    ''' SqHabilitacao for types 8 and 10 at the given competence. E.g. a highest sequence of 3 gives
    ''' "1", "2", "3". A null or missing maximum leaves only "1", and type 0 leaves the combo empty.
    ''' </summary>
    Public Sub cboSqCalculoCarregarTabela(ByVal PCombo As Object, ByVal PCodTpCalculo As Short, ByVal pDtRef As String)
        'carrega o Combo de tipo de calculo
        'verifica se existe tipo calculo no cadastro
        'copiado do calcula

        Dim i As Short 'controle do loop

        PCombo.Clear()

        If PCodTpCalculo = 0 Then Exit Sub

        PCombo.AddItem("1")
        PCombo.ListIndex = 0

        ' se for 8-Limite ou 10-Complem. Limite
        If PCodTpCalculo = 8 Or PCodTpCalculo = 10 Then
            ' ACERTO DO CASO
            glbSQL = "SELECT max (SqHabilitacao) as MaiorSq"
            glbSQL = glbSQL & " FROM HabilitacaoCalculo "
            glbSQL = glbSQL & " where DtCompetencia = #"
            ' A 7-character date is read as mm/yyyy and gets day "01/" before formatting. Longer
            ' values are formatted as they are.
            If Len6(pDtRef) = 7 Then
                glbSQL = glbSQL & Format6("01/" & pDtRef, "mm/dd/yyyy", 0, 0)
            Else
                glbSQL = glbSQL & Format6(pDtRef, "mm/dd/yyyy", 0, 0)
            End If
            glbSQL = glbSQL & "# and TpCalculo = " & PCodTpCalculo

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                If Not IsNull(glbSnapShot("maiorsq").Value) Then
                    ' The loop starts at 2 because "1" was already added.
                    For i = 2 To glbSnapShot("maiorsq").Value
                        PCombo.AddItem(CStr(i))
                    Next
                End If
            End If
            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same description-to-code lookup as cboTpCalculo_Leave, but the code is returned through
    ''' RCodTpCalculo, which is left unchanged when no row matches or the query fails.
    ''' </summary>
    Public Sub cboTpCalculoApurarCodigo(ByVal PDsTpCalculo As String, ByRef RCodTpCalculo As Short)

        ' pega codigo do tipocalculo

        glbSQL = "SELECT * FROM TipoCalculo"
        glbSQL = glbSQL & " WHERE DsTipoCalculo = '" & Replace(PDsTpCalculo, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
        End If

        glbSnapShot.Close()

    End Sub

    Public Sub Form_Activate()

        Try
            ' Focus goes to the document combo each time the form is activated.
            supVoltaCampo(cboDocumento)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            ' For "Seleciona", type 11 documents use the generic selection form and every other
            ' type uses the employee selection form. With nothing chosen, index 0 is the zeroed
            ' placeholder, so the employee form opens.
            Select Case parEvento
                Case "Seleciona"

                    If locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento = 11 Then

                        ' The BLL is created once and kept between clicks. It is reinitialized
                        ' only when it was last set for a different type, so a previous filter
                        ' survives.
                        If glfFDSelecionaBLL Is Nothing Then
                            glfFDSelecionaBLL = New clsFDSelecionaBLL()
                            glfFDSelecionaBLL.TipoDoc = 11
                            glfFDSelecionaBLL.NumeroDoc = 1
                            glfFDSelecionaBLL.Inicializa()
                        Else
                            If glfFDSelecionaBLL.TipoDoc <> 11 Then
                                glfFDSelecionaBLL.TipoDoc = 11
                                glfFDSelecionaBLL.NumeroDoc = 1
                                glfFDSelecionaBLL.Inicializa()
                            End If
                        End If

                        Dim Formulario As clrFDSeleciona
                        Formulario = supInicializaFormModal(Of frmFDSeleciona, clrFDSeleciona)()
                        Formulario.Seleciona = glfFDSelecionaBLL
                        supAbreFormModal(Formulario, "", True)
                    Else
                        ' Every optional part of the employee selection form is switched on before
                        ' it is shown with dadosSelecaoFuncionario.
                        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

                        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                    End If

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            Dim TpQuery As Short

            ' A document is required. Its type then chooses between the table path (11) and the
            ' employee path.
            If cboDocumento.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboDocumento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            TpQuery = locArrayReferencia(cboDocumento.ListIndex + 1).cdTipoDocumento

            Select Case TpQuery
                Case 11
                    Call Imprime_Tabela()
                Case Else
                    Call Imprime_Cadastro()
            End Select

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Counts the mask characters of the selected organogram up to the given level. It scans until
    ''' the number of dots reaches parNivel, counting only non-dot characters. E.g. mask "99.999.99"
    ''' gives 2 at level 1 and 5 at level 2. A level beyond the last dot counts the whole mask, and
    ''' a missing organogram gives 0. The organogram is always
    ''' dadosSelecaoFuncionario.cdOrganograma.
    ''' </summary>
    Private Function NroBytesNivelMascara(ByVal parNivel As Object) As Short

        '/ACERTO: Este rotina estava com codigo do nivel errado, esta pegando a posição da lotação completa, pegando cod e ponto separadamente...
        'Acerto para Torravo
        Dim locNroPontos As Short
        Dim x As Short

        glbSQL = "Select * from Organograma where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' On query failure the function returns its default of 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then

            Dim locBytes As Short
            locBytes = 0

            For x = 1 To Len6(glbSnapShot("dsMascara").Value)
                If Mid(glbSnapShot("dsMascara").Value, x, 1) = "." Then
                    locNroPontos = locNroPontos + 1
                Else
                    locBytes = locBytes + 1
                End If
                If locNroPontos >= parNivel Then
                    Exit For
                End If
            Next

            NroBytesNivelMascara = locBytes

        Else
            NroBytesNivelMascara = 0
        End If

        glbSnapShot.Close()

    End Function

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Clears both combos and hides the sequence controls. glfFDSelecionaBLL and
            ' dadosSelecaoFuncionario keep their values.
            cboTpCalculo.ListIndex = -1
            cboDocumento.ListIndex = -1
            Label1.Visible = False
            cboSqHabilitacao.Visible = False
            supVoltaCampo(cboDocumento)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try
            ' Load order matters: the selection object is registered and its end date set before
            ' the documents and calculation types fill their combos.
            glbRotinas.DadosSelecaoFuncionario = dadosSelecaoFuncionario

            ajustaPropriedadesPadrao(Me.Form)
            dadosSelecaoFuncionario.dtAte = glbDtRef
            Call subCarregaDocumentos()
            'carrega combo codigo tipo Calculo
            glbSQL = "SELECT * FROM TipoCalculo ORDER BY dstipoCalculo"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
            End If

            Do While Not glbSnapShot.EOF
                If (glbSnapShot("cdTipoCalculo").Value <> 3) And (glbSnapShot("cdTipoCalculo").Value <> 8) And (glbSnapShot("cdTipoCalculo").Value <> 11) Then
                    cboTpCalculo.AddItem(glbSnapShot("dsTipoCalculo").Value, -1)
                End If
                glbSnapShot.MoveNext()
            Loop

            cboTpCalculo.AddItem("Todos", -1)

            glbSnapShot.Close()

            'Chamada do padrão de janela Desktop
            If supAmbienteDesktop() Then
                ' In the desktop environment the placeholder image is saved as a bitmap in the
                ' temporary directory.
                Call SavePicture6(ImgVulto.Picture, glbDiretorioTemp & "GPfotosombra.bmp")
            End If

            ' The sequence combo starts empty until a calculation type is chosen.
            cboSqHabilitacao.Clear()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    'acrescentado para ajustar descrição 
    Private Sub subCarregaDocumentos()

        ' Loads the documents sorted by description, appending each one to both locArrayReferencia
        ' and cboDocumento in the same order. This keeps array index = ListIndex + 1, with slot 0
        ' created empty by the ReDim to 0.
        Try
            glbSQL = "SELECT * from FD_FormataDocumento order by dsDocumento"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tipoSnapshot, glbPlataforma) Then Exit Sub

            ReDim locArrayReferencia(0)

            Do While Not glbSnapShot.EOF

                ' Left out: all of type 6, type 7 numbers 3, 5, 6, 7 and 9, and type 9 number 1.
                If glbSnapShot("cdTipoDocumento").Value <> 6 Then
                    'diferença de grupo de tipo de filtro
                    If Not (glbSnapShot("cdTipoDocumento").Value = 7 And _
                          (glbSnapShot("nrDocumento").Value = 3 Or _
                           glbSnapShot("nrDocumento").Value = 5 Or _
                           glbSnapShot("nrDocumento").Value = 6 Or _
                           glbSnapShot("nrDocumento").Value = 7)) Then
                        If Not (glbSnapShot("cdTipoDocumento").Value = 9 And _
                            glbSnapShot("nrDocumento").Value = 1) Then
                            If Not (glbSnapShot("cdTipoDocumento").Value = 7 And _
                                glbSnapShot("nrDocumento").Value = 9) Then 'Oficio de Exoneraçao 
                                ' The array grows by one element per kept row, so its upper bound
                                ' always equals the number of combo items.
                                ReDim Preserve locArrayReferencia(UBound6(locArrayReferencia, 1) + 1)
                                locArrayReferencia(UBound6(locArrayReferencia, 1)).cdTipoDocumento = glbSnapShot("cdTipoDocumento").Value
                                locArrayReferencia(UBound6(locArrayReferencia, 1)).nrDocumento = glbSnapShot("nrDocumento").Value
                                locArrayReferencia(UBound6(locArrayReferencia, 1)).nrSequencia = glbSnapShot("nrSequencia").Value
                                cboDocumento.AddItem(glbSnapShot("dsDocumento").Value, -1)
                            End If
                        End If
                    End If
                End If

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

        Catch ex As Exception
            ' Errors here are shown as a translated message instead of going to supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
