' Holds general helper functions for the accounts-payable module. They validate a new movement
' date against the latest movement of an empenho, update rows of a clsContainer, sum accounting
' balances, call a method by name through reflection, look up bank-to-account links, return
' parameter values and movement dates, and check for records in the databases of other fiscal
' years. Most functions build SQL as strings and run it through supCreateRecordset, supConsultaSQL
' or supExisteSQL against global connections. FunRetornaDtMovimento shares the globals glbSQL and
' glbSnapShot with other code. fugVerificaUltimoMovimento depends on funidBcteFinanceiro, and
' fugPodeExcluirUsuario depends on fugExisteRegistroemOutroExercicio.
Imports System.Windows.Forms
Imports System.Reflection
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.enumTipoConsignacao
Imports GARMETIX.Financeira.Dominio.Cadastros
Imports GARMETIX.Financeira.Dominio.Cadastros.MesAno
Imports GARMETIX.Financeira.Dominio.Seguranca
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.ContasPagar
Imports GARMETIX.Financeira.CP.Dominio.ContasPagar.ConsignadaGrade
Imports GARMETIX.Financeira.CP.RelacionamentoBancoIntegracaoAR
Imports GARMETIX.Financeira.Dados.LegadoVB.importacao
Imports SULibrary
Imports VBLibrary

Partial Module modFuncoesGerais

    ' protótipo = pFuncoesMovimento.fugVerificaUltimoMovimento

    '::
    '::  Acss008 - Titulo: Verificar se o movimento é o último movimento parcial daquele empenho.
    '::  ========
    '::
    '::  Familia     Movimento
    '::  ========    ===========================================================================================================
    '::  Desc.       Verifica se o movimento é o último movimento parcial daquele empenho.
    '::  ==================================================================================================================
    '::
    '::  Retorno     (Boolean)  True  - É o último movimento.
    '::  ======================        False - Não é o último movimento.
    '::
    '::  Parâmetros  parCdUnidadeGestora  - Código da Unidade Gestora.
    '::  ==========  parDtAnoEmissao      - Ano de Emissão do Movimento.
    '::              parnrEmpenho         - Número do Empenho.
    '::              paridEmpenho         - Identificador de Empenho do Movimento.
    '::

    Public Function fugVerificaUltimoMovimento(parCdUnidadeGestora As Integer,
                                               parDtAnoEmissao As Integer,
                                               parnrEmpenho As String,
                                               parnrSequenciaSubEmpenho As Int16,
                                               paridEmpenho As Int16,
                                               pardtMovimento As Date,
                                               parCondicao As String,
                                               parMostraMensagem As Boolean,
                                               ByRef parMensagem As String) As Boolean

        ' Declaração de Variáveis.
        Dim lclrstAcss008 As DAORecordset
        ' The query is a UNION of two branches over Movimento for the same empenho: non-reversal
        ' rows and reversal rows. Only the first row read back decides the result.
        Dim sql As String

        ' The leading constant (1 here, 2 in the second branch) marks which branch a row came
        ' from. Without it, UNION would merge identical rows taken from both branches.
        sql = "Select 1, dtMovimento, idBcteFinanceiro, CASE WHEN idBcteFinanceiro = 'M' THEN 1 ELSE 0 END as Ordem"
        sql = sql & " FROM Movimento"
        sql = sql & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        sql = sql & "   AND dtAnoEmissao = " & parDtAnoEmissao
        sql = sql & "   AND nrEmpenho =  " & funSQLAjustaString(parnrEmpenho)
        ' A sub-empenho sequence of zero or less adds no filter, so movements of every sub-empenho
        ' of the empenho are considered.
        If parnrSequenciaSubEmpenho > 0 Then
            sql = sql & "  AND nrSequenciaSubEmpenho = " & parnrSequenciaSubEmpenho
        End If
        sql = sql & " AND idEmpenho = " & paridEmpenho
        sql = sql & " AND idEstorno = 0"
        ' parCondicao is appended as raw SQL, so it must be a valid predicate on Movimento
        ' columns. A blank or whitespace-only value adds nothing.
        If Trim(parCondicao) <> "" Then
            sql = sql & " AND " & parCondicao
        End If
        'Adiciona a condição para que as notas estornadas não sejam tratadas
        sql = sql & " AND NOT EXISTS"
        ' Drops a non-reversal movement when MOVIMENTOESTORNO links it to a reversing movement M2
        ' with the same value, financial flag and date, and M2.nrSequenciaSistema points back to
        ' it. Cancelled pairs therefore do not count as the last movement.
        sql = sql & "(SELECT 1 FROM MOVIMENTOESTORNO Estorno, Movimento M2"
        sql = sql & "  WHERE Estorno.nrSequencia = Movimento.nrSequencia"
        sql = sql & "    AND Estorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        sql = sql & "    AND Estorno.dtAno = Movimento.dtAnoEmissao"
        sql = sql & "    AND M2.vlMovimento = Movimento.vlMovimento"
        sql = sql & "    AND M2.idBcteFinanceiro = Movimento.idBcteFinanceiro"
        sql = sql & "    AND M2.dtMovimento = Movimento.dtMovimento"
        sql = sql & "    AND M2.nrSequencia = Estorno.nrSequenciaEstorno"
        sql = sql & "    AND M2.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        sql = sql & "    AND M2.nrSequenciaSistema = Movimento.nrSequencia)"

        ' Both branches are sorted together by date descending. On the same date, rows with
        ' idBcteFinanceiro 'M' come first, so the first row is the latest movement and prefers an
        ' 'M' row on a tie.
        sql = sql & " UNION "

        ' Mirror of the first branch for reversal rows (idEstorno = 1). The NOT EXISTS below uses
        ' the same link in the opposite direction, so a reversal tied to its original with
        ' matching value, flag and date is also left out.
        sql = sql & "SELECT 2, dtMovimento, idBcteFinanceiro, CASE WHEN idBcteFinanceiro = 'M' THEN 1 ELSE 0 END as Ordem"
        sql = sql & " FROM Movimento"
        sql = sql & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        sql = sql & "   AND dtAnoEmissao = " & parDtAnoEmissao
        sql = sql & "   AND nrEmpenho =  " & funSQLAjustaString(parnrEmpenho)
        sql = sql & "   AND idEmpenho = " & paridEmpenho
        sql = sql & "   AND idEstorno = 1"
        If parnrSequenciaSubEmpenho > 0 Then
            sql = sql & "  AND nrSequenciaSubEmpenho = " & parnrSequenciaSubEmpenho
        End If
        If Trim(parCondicao) <> "" Then
            sql = sql & " AND " & parCondicao
        End If
        'Adiciona a condição para que as notas estornadas não sejam tratadas
        sql = sql & " AND NOT EXISTS"
        sql = sql & "(SELECT 1 FROM MOVIMENTOESTORNO Estorno, Movimento M2"
        sql = sql & "  WHERE Estorno.nrSequenciaEstorno = Movimento.nrSequencia"
        sql = sql & "    AND Estorno.dtAno = Movimento.dtAnoEmissao"
        sql = sql & "    AND Estorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        sql = sql & "    AND M2.vlMovimento = Movimento.vlMovimento"
        sql = sql & "    AND M2.idBcteFinanceiro = Movimento.idBcteFinanceiro"
        sql = sql & "    AND M2.dtMovimento = Movimento.dtMovimento"
        sql = sql & "    AND M2.nrSequencia = Estorno.nrSequencia"
        sql = sql & "    AND M2.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        sql = sql & "    AND M2.nrSequencia = Movimento.nrSequenciaSistema)"
        'ordenar pela data decrescente para primeiro exibir movimento menor ou
        'diferente da data enviada por parametro
        sql = sql & "    ORDER BY dtMovimento DESC, CASE WHEN idBcteFinanceiro = 'M' THEN 1 ELSE 0 END DESC"

        '   Abertura do Acss008 - Verificação Último Movimento.
        If supCreateRecordset(sql, CInt(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShotForward, glbPlataforma, lclrstAcss008) = True Then
            '   Verificação dos dados da Tabela Movimento em relação a Última Data de Movimento.
            If Not lclrstAcss008.EOF Then
                '   A Data do Último Movimento é Menor Que a Data do Movimento Atual?
                If VB6VariantMethods.DateDiff6("d", lclrstAcss008("dtMovimento").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    ' Reached when DateDiff in days, from the latest movement date to
                    ' pardtMovimento, is negative. Example: latest 10/03 and requested 05/03 gives
                    ' -5 and is rejected. The same day gives 0 and passes. The message is always
                    ' filled so callers can show it themselves when parMostraMensagem is False.
                    parMensagem = "A Data do Movimento informada (" & VB6Methods.Format6(pardtMovimento, "dd/mm/yyyy", 0, 0) & ") é menor do " & _
                                  "que a data do último Movimento deste Empenho (" & lclrstAcss008("dtMovimento").Value & ")."
                    If parMostraMensagem Then
                        supSMsgBox(parMensagem, MB_ICONEXCLAMATION)
                    End If

                    'Alterado pois por algum motivo o sistema ficou em transação e não liberava os registros do banco
                    lclrstAcss008.Close()

                    fugVerificaUltimoMovimento = False
                    Exit Function
                End If

                'Tratamento para verificar se é parcial, se for (M) deverá ser utilizado mesma data do movimento
                If funidBcteFinanceiro(parCdUnidadeGestora, pardtMovimento) <> "M" And lclrstAcss008("idBcteFinanceiro").Value = "M" Then
                    'Mensagem de erro indicando que a movimentação do empenho foi efetuada no Encerramento Parcial.
                    parMensagem = "O último movimento deste empenho foi efetuado no Encerramento Parcial, não podendo " & _
                                  "ser em período diferente."
                    ' Reached when the latest movement has flag 'M' but funidBcteFinanceiro
                    ' returns a different flag for the requested date. If the latest movement is
                    ' not 'M', this rule never rejects.
                    If parMostraMensagem Then
                        supSMsgBox(parMensagem, MB_ICONEXCLAMATION)
                    End If

                    'Alterado pois por algum motivo o sistema ficou em transação e não liberava os registros do banco
                    lclrstAcss008.Close()

                    fugVerificaUltimoMovimento = False
                    Exit Function
                End If
            End If

            'Alterado pois por algum motivo o sistema ficou em transação e não liberava os registros do banco
            lclrstAcss008.Close()
            ' True both when the empenho has no qualifying movement (EOF) and when it passes both
            ' date rules.
            fugVerificaUltimoMovimento = True
        Else
            ' A query that cannot be opened returns False and leaves parMensagem unchanged, so
            ' callers cannot tell it apart from a rule failure by the message alone.
            fugVerificaUltimoMovimento = False
        End If

    End Function

    '::
    '::  Bcte034 - Titulo: Altera um Registro do Container.
    '::  ========
    '::
    '::  Familia     BcteGeral
    '::  ========    ===========================================================================================================
    '::  Desc.       Altera um Registro do Container.
    '::  ==========================================================================================================================
    '::
    '::  Retorno     (Boolean)  True - Atualizou, False - Não Atualizou.
    '::  ======================
    '::
    '::  Parâmetros  parcontainer       - Container.
    '::  ==========  parnmCampoAtualizar - Nome do Campo que Dever Ser Atualizado.
    '::              parValor           - Valores Que Serão atualizados.
    '::              paCondicao         - Condição de Atualização.
    '::
    Public Function fugUPDATEContainer(parContainer As clsContainer, _
                                       parnmCampoAtualizar As String, _
                                       parValor As Integer, _
                                       parCondicao As String) As Boolean

        'Declaração de Variáveis
        Dim lclInd As Integer

        ' Writes parValor into field parnmCampoAtualizar of every row matching parCondicao,
        ' scanning from the first row. After each match, MoveNext steps past the updated row
        ' before LocateWhere is called again. The caller's Index value is saved first and restored
        ' afterwards. On an exception the error is shown and False is returned, and rows already
        ' changed keep the new value.
        Try
            '   Inicialização da Variável de Retorno.
            fugUPDATEContainer = False

            '   salva a ordem do Índice.
            lclInd = parContainer.Index

            '   Movimenta o Cursor para o Primeiro Registro do Container.
            Call parContainer.MoveFirst()

            '   Localiza o Container.
            While parContainer.LocateWhere(parCondicao, False)
                '   Atualiza o Valor.
                parContainer.FieldByName(parnmCampoAtualizar).Value = parValor

                '   Vai para o Próximo Registro do Container.
                Call parContainer.MoveNext()
            End While

            '   Restaura o Índice.
            parContainer.Index = lclInd

            '   Inicialização da Variável de Retorno.
            fugUPDATEContainer = True
        Catch ex As Exception
            '   Mensagem de Erro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
        End Try
    End Function

    ' * Nome....: fugCalculaSaldoContabil
    ' * Objetivo: Calcula o saldo Contabil da Conta de Acordo com os paramtross recebidos
    ' * Parametros: parCdUG - Unidade Gestora
    '             : parcdContaContabil
    '             : pardtMovimento
    '             : parNrSequenciaDesconsiderar: (Opcional - Para acerto de erro) Número de sequencia para desconsiderar
    '             : parUsaNOLOCK - Opcional: Usar o NOLOCK no SELECT
    ' * Retorno: Saldo contábil calculado

    Public Function fugCalculaSaldoContabil(parCdUG As Int16, _
                                            parcdContaContabil As Integer, _
        pardtMovimento As Date, _
                                            Optional ByVal parNrSequenciaDesconsiderar As Integer = 0, _
                                            Optional ByVal parUsaNOLOCK As Boolean = False) As Decimal

        Dim lclsql As String
        Dim lclrstNotaPagar As DAORecordset
        Dim lclSaldoContabil As Decimal

        lclsql = ""
        lclSaldoContabil = 0

        ' A sequence number above zero switches the source from the monthly totals in
        ' saldocontacontabil to the raw Movimento rows. This is the only way to leave out a single
        ' movement.
        If parNrSequenciaDesconsiderar > 0 Then

            ' Conforme macro de consignada em jalbenia:
            ' Desprezar valor estornado para efeito do Saldo.
            ' É utilizado para exibição do Saldo Cedido.
            lclsql = "SELECT Sum(iif(cdTipoMovimento IN (460,463,464), VlMovimento, vlMovimento * -1)) saldo"
            ' The NOLOCK hint is added only when requested and no transaction is open
            ' (glbInTransacao False). The same rule applies in the other branch.
            lclsql = lclsql & " FROM Movimento " & If(parUsaNOLOCK And Not glbInTransacao, "(NOLOCK)", "")
            lclsql = lclsql & " WHERE cdContaContabil = " & parcdContaContabil
            ' The date goes into a #mm/dd/yyyy# literal, and <= includes every movement on the
            ' given day.
            lclsql = lclsql & " AND dtMovimento <= #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            lclsql = lclsql & " AND cdUnidadeGestora = " & parCdUG
            lclsql = lclsql & " AND cdTipomovimento in (460,461,462,463,464,465)"
            ' Excludes the rows whose nrSequenciaSistema equals the given sequence, which can be
            ' several rows.
            lclsql = lclsql & " AND nrSequenciaSistema <> " & parNrSequenciaDesconsiderar

        Else

            lclsql = "SELECT SUM(vlDebito - vlCredito) as saldo"
            lclsql = lclsql & " FROM saldocontacontabil " & If(parUsaNOLOCK And Not glbInTransacao, "(NOLOCK)", "")
            lclsql = lclsql & " WHERE cdContaContabil = " & parcdContaContabil
            ' December maps to month 14, so the months numbered 13 and 14 are counted too.
            ' Example: June gives dtmesMovimento <= 6, and December gives <= 14.
            lclsql = lclsql & " AND dtmesMovimento <= " & If(Month(pardtMovimento) = 12, 14, Month(pardtMovimento))
            lclsql = lclsql & " AND cdUnidadeGestora = " & parCdUG

        End If

        If supCreateRecordset(lclsql, CInt(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShotForward, glbPlataforma, lclrstNotaPagar) = True Then
            If Not lclrstNotaPagar.EOF Then
                ' SUM over no rows yields NULL, so the balance stays 0. A query that cannot be
                ' opened also returns 0.
                If Not IsNull(lclrstNotaPagar("saldo").Value) Then
                    lclSaldoContabil = lclrstNotaPagar("saldo").Value
                End If
            End If

            lclrstNotaPagar.Close()
        End If

        fugCalculaSaldoContabil = lclSaldoContabil

    End Function

    Public Function funCallMethodByName(parObjeto As Object, _
                                        parNome As String, _
                                        ByRef parValue As Object) As Object

        Dim lclarResposta As Object
        Dim lclarList As Object
        ' GetMethod looks up a public method with this name on the runtime type. If none exists it
        ' returns Nothing and the call to GetParameters throws. An overloaded name makes GetMethod
        ' throw an ambiguity exception.
        With parObjeto.GetType().GetMethod(parNome)

            ' Only a method with parameters receives parValue, wrapped in a one-element array. For
            ' a parameterless method the list stays Nothing and parValue is not touched.
            If .GetParameters().Length > 0 Then
                lclarList = New Object() {parValue}
            End If
            lclarResposta = supCallByName(parObjeto, parNome, CallType.Method, lclarList)
            ' The array element is copied back so that a ByRef change made by the called method
            ' reaches the caller's parValue.
            If Not lclarList Is Nothing Then
                parValue = lclarList(0)
            End If
        End With
        funCallMethodByName = lclarResposta
    End Function


    Public Function fugRetornaContaContabilRelacionamentoAR(parCdBanco As Integer, parcdAgencia As Integer, parcdContaCorrente As String, ByRef parMensagemErro As String) As Integer

        Dim lclsql As String
        Dim lclrstContas As DAORecordset
        Dim lclcdContaContabil As Integer

        ' Starting from Nothing is harmless, because VB concatenation treats Nothing as an empty
        ' string.
        lclsql = Nothing
        lclcdContaContabil = 0

        lclsql = lclsql & " SELECT cdContaContabil"
        lclsql = lclsql & " FROM PPARelacionamentoBancoIntegracaoAR"
        ' Uses only the rows of the latest vigência dated on or before January 1 of glbExercicio.
        lclsql = lclsql & " WHERE dtVigencia = (SELECT MAX(Vigencia.dtVigencia)"
        lclsql = lclsql & "                     FROM PPARelacionamentoBancoIntegracaoAR Vigencia"
        lclsql = lclsql & "                     WHERE Vigencia.dtVigencia <= " & funSQLAjustaData_SQLSemConversao("01/01/" & glbExercicio) & ")"
        lclsql = lclsql & "       AND cdBanco = " & parCdBanco
        ' For the pairs 9999/99999 and 8888/88888, Mid keeps the first four digits of the agency.
        ' Example: 99999 becomes 9999.
        If (parCdBanco = 9999 And parcdAgencia = 99999) Or (parCdBanco = 8888 And parcdAgencia = 88888) Then
            lclsql = lclsql & "    AND cdAgencia = " & Mid(parcdAgencia, 1, 4)
        Else
            lclsql = lclsql & "    AND cdAgencia = " & parcdAgencia
        End If
        lclsql = lclsql & "       AND cdContaCorrente = " & funSQLAjustaString_SQLSemConversao(parcdContaCorrente)
        lclsql = lclsql & "       AND cdContaContabil > 0"

        ' The relationship table is read from glbDataBasePAODBC. On failure the message is set and
        ' the Integer result becomes 0 through the conversion of False.
        If supConsultaSQL(lclsql, 512, glbDataBasePAODBC, lclrstContas) = False Then
            parMensagemErro = "Não foi possível verificar o Relacionamento de Bancos"
            fugRetornaContaContabilRelacionamentoAR = False
            Exit Function
        End If

        Dim lclcdContaContabilRelacionamentoBancos As Integer

        ' With no matching relationship row, the account comes from
        ' ObterContaReceitaClassificar(0), the same service call that
        ' fugRetornaContaDisponibilidadeFinanceira makes.
        If lclrstContas.EOF Then
            'Caso não tenha, fazemos uma busca pela conta 'NC'
            Dim lclParametrosARSRV As New ParametrosARSRV
            lclcdContaContabilRelacionamentoBancos = lclParametrosARSRV.ObterContaReceitaClassificar(0)
        Else
            lclcdContaContabilRelacionamentoBancos = lclrstContas("cdContaContabil").Value
        End If

        ' Zero means that neither the relationship table nor the fallback gave an account.
        If lclcdContaContabilRelacionamentoBancos = 0 Then
            parMensagemErro = "Não existe o cadastro de Relacionamento de Bancos para o Banco: " & parCdBanco & ", Agência: " & parcdAgencia & " e Conta: " & parcdContaCorrente
        Else
            lclcdContaContabil = lclcdContaContabilRelacionamentoBancos

            ' The account found must also exist in DATAVIEW_CONTA_CONTABIL in the movement
            ' database. Otherwise the message is set and 0 is returned.
            lclsql = "SELECT 1 FROM DATAVIEW_CONTA_CONTABIL WHERE cdContaContabil = " & lclcdContaContabil
            ' If this check query cannot be opened, the function returns 0 and leaves
            ' parMensagemErro unchanged.
            If Not supCreateRecordset(lclsql, CInt(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShotForward, glbPlataforma, lclrstContas) Then
                Exit Function
            ElseIf lclrstContas.EOF Then
                parMensagemErro = "Não foi possível localizar a conta contábil " & lclcdContaContabil & " existente no cadastro de Relacionamento de Bancos para o Banco: " & parCdBanco & ", Agência: " & parcdAgencia & " e Conta: " & parcdContaCorrente & ". Verifique se a mesma está ativa para o exercício."
                lclcdContaContabil = 0
            End If
        End If

        lclrstContas.Close()
        fugRetornaContaContabilRelacionamentoAR = lclcdContaContabil
    End Function


    ''' <summary>
    ''' Passes parExercicio through unchanged, so the default of 0 reaches
    ''' ObterContaReceitaClassificar as 0.
    ''' </summary>
    Public Function fugRetornaContaDisponibilidadeFinanceira(Optional ByVal parExercicio As Int16 = 0) As Integer
        Dim lclParametrosARSRV As New ParametrosARSRV
        fugRetornaContaDisponibilidadeFinanceira = lclParametrosARSRV.ObterContaReceitaClassificar(parExercicio)
    End Function


    Public Function fugRetornaCaminhoIR_TORRAVO_AR() As String

        Dim _ParametrosARSRV As New ParametrosARSRV
        Dim lclParametrosARDTO As ParametrosARDTO

        ' Returns an empty string when the parameters cannot be loaded or no DTO comes back.
        ' Otherwise it returns dsCaminho.
        If _ParametrosARSRV.ObterParametros(lclParametrosARDTO, 0) = False Then
            fugRetornaCaminhoIR_TORRAVO_AR = ""
        ElseIf lclParametrosARDTO Is Nothing Then
            fugRetornaCaminhoIR_TORRAVO_AR = ""
        Else
            fugRetornaCaminhoIR_TORRAVO_AR = lclParametrosARDTO.dsCaminho
        End If

    End Function

    ' * Nome....: FunRetornaDtMovimento
    ' * Objetivo: Retornar a Data do Movimento de Cada Grupo parametrizado em cada unidade gestora
    '             Se não estiver parametrizado retorna a data de movimento do padrão LOA.

    Public Function FunRetornaDtMovimento(parcdUG As Short, parCodigoGrupo As Short, parMensagem As Boolean) As String

        ' With glbidDataMovtoGrupoUG set, the date comes from the group parameters of the given
        ' code. Otherwise it is the global glbDtMovimento converted to String.
        If glbidDataMovtoGrupoUG Then
            FunRetornaDtMovimento = funBuscaDataMovtoGrupoUG(parcdUG, parCodigoGrupo, parMensagem)
        Else
            FunRetornaDtMovimento = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
        End If
    End Function

    ' * Nome....: FunRetornaDtMovimento
    ' * Objetivo: Retornar a Data do Movimento de Cada Grupo parametrizado em cada unidade gestora
    '             Se não estiver parametrizado retorna a data de movimento do padrão LOA.
    Public Function FunRetornaDtMovimento(parCdUG As Int16, pardtMovimento As Date) As Date

        ' The input date is the result unless one of the two lookups below replaces it.
        FunRetornaDtMovimento = pardtMovimento

        If glbidDataMovtoGrupoUG Then
            ' Always reads group 5. The query uses the shared glbSQL and glbSnapShot, replacing
            ' whatever those globals held before.
            glbSQL = String.Format(" SELECT dtMovimento 
                        FROM DataMovimentoUG 
                        WHERE cdGrupoMovimento = 5 
                          AND cdUnidadeGestora in ({0})", parCdUG)
            ' AndAlso skips the EOF test when the recordset could not be opened. A row found here
            ' returns at once, so the PCASP check below is skipped.
            If supCreateRecordset(glbSQL, CInt(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShotForward, glbPlataforma) AndAlso Not glbSnapShot.EOF Then
                FunRetornaDtMovimento = CDate(glbSnapShot("dtMovimento").Value)
                Exit Function
            End If
            Call glbSnapShot.Close()
        End If

        ' Sums idMesBloqueado (0 or 1) over months 1 to 13 of the given code. A total of exactly
        ' 12 moves the date to December 31 of the input year. Example: months 1 to 12 blocked and
        ' month 13 open gives 12, so the result is 31/12 of that year. A total of 13 leaves the
        ' date unchanged.
        If glbUsaPCASP Then
            glbSQL = " SELECT COALESCE(SUM(coalesce(idMesBloqueado,0)),0) IdEncerrado "
            glbSQL = glbSQL & " FROM MovimentoBloqueado "
            glbSQL = glbSQL & " WHERE dtMesMovimento BETWEEN 1 AND 13 AND idMesBloqueado BETWEEN 0 AND 1"
            glbSQL = glbSQL & " AND cdUnidadeGestora =" & parCdUG
            If supCreateRecordset(glbSQL, CInt(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShotForward, glbPlataforma) = True Then
                If (Not glbSnapShot.EOF) AndAlso (glbSnapShot("IdEncerrado").Value = 12) Then
                    ' The literal is in dd/mm/yyyy order and is parsed by CDate6.
                    FunRetornaDtMovimento = VB6Methods.CDate6("31/12/" & Year(pardtMovimento))
                End If
                Call glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the financial flag for this code and date. fugVerificaUltimoMovimento compares the
    ''' result with 'M'.
    ''' </summary>
    Public Function funidBcteFinanceiro(parCdUG As Short, pardtMovimento As Date) As String
        Dim _MovimentoBloqueadoRN As New MovimentoBloqueadoServico(False)
        funidBcteFinanceiro = _MovimentoBloqueadoRN.ObterIDBcteFinanceiro(parCdUG, pardtMovimento, glbDatabaseMvtoODBC)
    End Function

    Public Function fugExisteRegistroemOutroExercicio(parTabela As String, _
                                                      parFiltroPesquisa As String, _
                                                      parExercicioIni As Short, _
                                                      Optional ByRef parExercicioComRegistro As Short = 0, _
                                                      Optional parExercicioFim As Integer = 0, _
                                                      Optional ByVal parBanco As enuBancoFinanceira = enuBancoFinanceira.cpiTorravoAPG) As Boolean

        Dim item As Short
        Dim lclDatabase As DAODatabase
        Dim lclDBAtual As DAODatabase
        Try

            'Função fechada é usada por possuir db aberto na ROTINAS
            lclDBAtual = funSelecionaBancoODBC(parBanco)

            ' lclDBAtual, the connection of the chosen system, is used instead of the per-year
            ' connection when a year equals glbExercicio.
            fugExisteRegistroemOutroExercicio = False

            ' Closes every LOA opening counted by glbBancoLOAAberto, so the per-year databases are
            ' reopened from a clean state below.
            While glbBancoLOAAberto > 0
                funFechaBancoDadosSQL_LOA()
            End While

            Dim _inicio As Short

            ' Years are indexed as two digits (year minus 2000) and never start below 13. Example:
            ' 2010 gives 13, and 2016 gives 16.
            _inicio = parExercicioIni - 2000

            If _inicio < 13 Then
                _inicio = 13
            End If

            ' After this call, glbErroBancoLOA(item) holds a status for each year. Both loops skip
            ' 99, treat 0 as opened, and treat any other value as a failure.
            funAbreBancoDadosSQL_LOA(parExercicioIni, 0)

            For item = _inicio To 99
                ' First pass: any year in range (up to parExercicioFim, or unlimited when it is 0)
                ' whose status is neither 0 nor 99 shows a message and returns True. Callers
                ' therefore treat an unopenable year as if a record existed.
                If Not (glbErroBancoLOA(item) = 99) And (((item + 2000) <= parExercicioFim) Or (parExercicioFim = 0)) Then
                    If glbErroBancoLOA(item) <> 0 Then
                        supSMsgBox("Não foi possível efetuar a abertura do banco de dados do exercício " & (item + 2000) & ", " & _
                                   "verifique se o mesmo consta na integração de exercícios e se a " & _
                                   "localização do banco de dados está correta.", MB_ICONEXCLAMATION)
                        fugExisteRegistroemOutroExercicio = True
                        funFechaBancoDadosSQL_LOA()
                        Exit Function
                    End If
                End If
            Next

            For item = _inicio To 99
                ' A year is searched when it is in range and either equals glbExercicio (with
                ' parExercicioIni not after it) or opened with status 0. The connection follows
                ' parBanco, and any other value, including the default cpiTorravoAPG, uses the LOA
                ' connection.
                If (((item + 2000) <= parExercicioFim) Or (parExercicioFim = 0)) AndAlso (((item + 2000 = glbExercicio) And (parExercicioIni <= glbExercicio)) Or (Not (glbErroBancoLOA(item) = 99) And (glbErroBancoLOA(item) = 0))) Then
                    Select Case parBanco
                        Case enuBancoFinanceira.cpiTorravoCPA
                            lclDatabase = glbDataBaseCPCODBC(item)
                        Case enuBancoFinanceira.cpiTorravoCPO
                            lclDatabase = glbDataBaseCPOODBC(item)
                        Case enuBancoFinanceira.cpiTorravoSAT
                            lclDatabase = glbDataBaseCPTODBC(item)
                        Case enuBancoFinanceira.cpiTorravoCPI
                            lclDatabase = glbDataBaseCPIODBC(item)
                        Case Else
                            lclDatabase = glbDataBaseLOAODBC(item)
                    End Select
                    ' parTabela and parFiltroPesquisa are inserted as raw SQL. TOP 1 stops the
                    ' probe at the first match.
                    fugExisteRegistroemOutroExercicio = supExisteSQL("SELECT TOP 1 1 FROM " & parTabela & " WHERE " & parFiltroPesquisa, 0, If((item + 2000) = glbExercicio, lclDBAtual, lclDatabase))
                    If fugExisteRegistroemOutroExercicio Then
                        ' Years are searched in ascending order, so the earliest year holding a
                        ' record is reported.
                        parExercicioComRegistro = item + 2000
                        Exit For
                    End If
                End If
            Next
            funFechaBancoDadosSQL_LOA()
        Catch exception As Exception
            ' Any exception also returns True, so the caller blocks the action after the error
            ' message.
            fugExisteRegistroemOutroExercicio = True
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
        End Try
    End Function

    Public Function fugIncluiLogCadastroUsuario(ByVal ParServico As enumContainerDBServico, ByVal parUsuario As Integer) As Boolean
        Dim lclMensagem As String = ""
        Dim lclBanco As enuBancoFinanceira
        Dim _rstUsuario As RecordSetFinanceira = New RecordSetFinanceira

        ' SISTEMA_ENTRADA picks the database. Any unlisted value falls back to LOA.
        If SISTEMA_ENTRADA = "ORcetil" Then
            lclBanco = enuBancoFinanceira.cpiTorravoCPO
        ElseIf SISTEMA_ENTRADA = "CPcetil" Then
            lclBanco = enuBancoFinanceira.cpiTorravoCPA
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            lclBanco = enuBancoFinanceira.cpiTorravoSAT
        Else
            lclBanco = enuBancoFinanceira.cpiTorravoLOA
        End If

        'Verifica se existe os códigos de usuário, usuário e grupo de usuário na tabela de hitórico que estão sendo excluídos
        If _rstUsuario.ExecSQL("SELECT cdUsuario, nmUsuario FROM Usuario WHERE cdUsuario = " & parUsuario, lclBanco) Then
            ' enuDelete gives a deletion text, the value 0 gives an insertion text, and every
            ' other value is treated as a change. The user name is appended only when the row
            ' exists.
            If ParServico = enumContainerDBServico.enuDelete Then
                lclMensagem = "Exclusão do Usuário: " & parUsuario
            ElseIf ParServico = 0 Then
                lclMensagem = "Inclusão do Usuário: " & parUsuario
            Else
                lclMensagem = "Alteração do Usuário: " & parUsuario
            End If

            If Not _rstUsuario.EOF Then
                lclMensagem &= " - " & _rstUsuario("nmUsuario")
            End If

            _rstUsuario = Nothing

            ' True only when funIncluiLog succeeds. The entry is always written under "Grupos de
            ' Usuários" with type "A".
            If funIncluiLog(fugRetornaDataCorrente(), "Grupos de Usuários", lclMensagem, "A") = True Then
                fugIncluiLogCadastroUsuario = True
            End If
        End If
    End Function

    Public Function fugPodeExcluirUsuario(parUsuario As Integer) As Boolean
        Dim _cdUsuario As Integer
        Dim _filtro As String = ""
        Dim _exercicio As Short

        ' The stored code is a system digit followed by the user number padded to three digits.
        ' Example: CPcetil with user 7 gives "2007", so 2007. User 1234 gives 21234.
        If SISTEMA_ENTRADA = "ORcetil" Then
            _cdUsuario = CInt(Val("1" & VB6Methods.Format6(parUsuario, "000", 0, 0)))
        ElseIf SISTEMA_ENTRADA = "CPcetil" Then
            _cdUsuario = CInt(Val("2" & VB6Methods.Format6(parUsuario, "000", 0, 0)))
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            _cdUsuario = CInt(Val("3" & VB6Methods.Format6(parUsuario, "000", 0, 0)))
        Else
            _cdUsuario = CInt(Val("9" & VB6Methods.Format6(parUsuario, "000", 0, 0)))
        End If

        _filtro = "cdUsuario = " & _cdUsuario
        ' "1 = 1" lets the optional filter be appended with AND. For consignatária institutions,
        ' only units with idFormaContabilizacao = 1 are checked.
        _filtro += " AND cdUnidadeGestora IN ( SELECT cdUnidadeGestora FROM UnidadeGestora WHERE 1 = 1 " & If(glbTipoInstituicao = enuTipoInstituicao.itpConsignataria, " AND idFormaContabilizacao = 1", "") & ")"

        ' Searches Movimento from 2013 onward using the default database choice. A year that
        ' cannot be opened also blocks deletion, and in that case _exercicio stays 0 in the
        ' message.
        If fugExisteRegistroemOutroExercicio("Movimento", _filtro, 2013, _exercicio) Then
            supSMsgBox("Não é possível excluir o usuário pois o mesmo possuí movimentação no exercício de " & _exercicio & "." & vbCrLf & vbCrLf & "Deverá ser utilizada a opção de Bloqueio de Acesso.", MB_ICONINFORMATION)
            Exit Function
        Else
            fugPodeExcluirUsuario = True
        End If
    End Function

End Module
