' Checks whether posting or removing the movements of one current-account sequence would push an
' accounting balance to the side opposite its account's nature, and builds a readable error
' message when it would. funValidaSaldoInvertido reads the account's nature and then walks each
' MovimentoCC_TCE row of the sequence. For each row it uses
' FunConsideraCamposMovimentoCC_TCE_GroupBy to pick the fields that filter and group the balance.
' It then checks the balance on the movement date and on every later date. On a failure it passes
' the collected element description through funConverteCamposMensagem, which swaps id placeholders
' for readable codes; funObterCodigoDestinacaoFontePorID resolves destination ids while that
' description is built. Every query goes through the shared glbDatabaseMvtoODBC connection.
Imports VBLibrary, SULibrary, SUConstantesLog
Imports CP.Cripto
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao.Interfaces
Imports GARMETIX.Financeira.PL.Aplicacao.Interfaces
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.Services
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Class clsContaCorrenteTCE

#Region "Funcoes Privadas"

    ''' <summary>
    ''' Turns the "label = value; " text built in funValidaSaldoInvertido into the final message
    ''' body. When the split helper returns a positive count, the key text it reports is replaced by
    ''' a readable code. If the lookup finds nothing, the raw value the helper returned is put in
    ''' instead.
    ''' </summary>
    Private Function funConverteCamposMensagem(ByVal parCamposMensagem As String, ByVal pardtMovimento As Date) As String
        Dim strChaveCampoQuebra As String = String.Empty
        Dim strCampoQuebraSubstituir As String = String.Empty
        Dim objNaturezaDespesa As Torravo.FM.Natureza
        Dim objDADONatureza As New FM.NaturezaDAO
        Dim objContainerAux As SULibrary.clsContainer


        If funQuebraStringCamposMensagem(parCamposMensagem, "ID_NATUREZA_DESPESA[", strCampoQuebraSubstituir, strChaveCampoQuebra) > 0 Then
            objNaturezaDespesa = objDADONatureza.ObterNaturezaporID(strCampoQuebraSubstituir, pardtMovimento)

            If objNaturezaDespesa.idNatureza > 0 Then
                strCampoQuebraSubstituir = objNaturezaDespesa.CodigoNatureza
            End If

            parCamposMensagem = Replace(parCamposMensagem, strChaveCampoQuebra, strCampoQuebraSubstituir)
        End If

        If funQuebraStringCamposMensagem(parCamposMensagem, "CD_DESPESA_MDE_ASPS[", strCampoQuebraSubstituir, strChaveCampoQuebra) > 0 Then
            ' CInt requires a numeric value inside the CD_DESPESA_MDE_ASPS[...] marker; any other
            ' text raises an InvalidCastException here.
            objContainerAux = fugRetornaDespesaMDE_ASPS(CInt(strCampoQuebraSubstituir), False)

            If objContainerAux.Count > 0 Then
                strCampoQuebraSubstituir = objContainerAux.FieldByName("Descricao").AsString
            End If

            parCamposMensagem = Replace(parCamposMensagem, strChaveCampoQuebra, strCampoQuebraSubstituir)
        End If

        ' Each item is split on "=" and only the text before the first and second "=" is kept, so
        ' anything after a second "=" is dropped.
        Dim itens() As String = Split(parCamposMensagem, ";")
        Dim parItens As New Dictionary(Of String, String)

        For Each item As String In itens

            Dim split() As String
            split = item.Split(New Char() {"="c})
            Dim pair As String = split(0)

            ' Whitespace-only items, such as the one after the trailing "; ", are skipped, and a
            ' repeated label keeps its first value. Labels keep their surrounding spaces, so " Ano
            ' de Emissão = 2020" yields the key " Ano de Emissão " and the value " 2020". These
            ' are rejoined as " Ano de Emissão  =  2020".
            If Not String.IsNullOrWhiteSpace(pair) AndAlso Not parItens.ContainsKey(pair) Then
                parItens.Add(pair, If(split.Length > 1, split(1), String.Empty))
            End If
        Next

        Return String.Join(";", parItens.Select(Function(x) String.Concat(x.Key, " = ", x.Value)))

    End Function

    ''' <summary>
    ''' Decides which MovimentoCC_TCE fields take part in the WHERE, the correlation and the GROUP
    ''' BY of the balance queries; a False result also keeps the field out of the error message. The
    ''' field name is compared case-insensitively through UCase.
    ''' </summary>
    Private Function FunConsideraCamposMovimentoCC_TCE_GroupBy(ByVal parCdContaCorrenteTCE As Integer,
                                                               ByVal parNmCampo As String) As Boolean
        'Ticket #115563 - Não considerar natureza de receita e despesa e fonte de recursos diferentes de zero para após 01/2022 ----------

        If UCase(parNmCampo) = "IDOPERACAOIMPLANTACAOSLD" Then
            Return False
        End If


        If UCase(parNmCampo) = "IDEMPENHO" OrElse UCase(parNmCampo) = "NRSEQUENCIASUBEMPENHO" Then
            Return False
        End If

        ' Only current accounts numbered 100 or higher also drop the nature, source and
        ' application fields. For example, account 100 with "cdAplicacao" returns False, while
        ' account 99 returns True.
        If parCdContaCorrenteTCE >= 100 Then
            If UCase(parNmCampo) = "IDNATUREZADESPESA" OrElse UCase(parNmCampo) = "CDFONTERECURSO" OrElse
               UCase(parNmCampo) = "CDAPLICACAO" OrElse UCase(parNmCampo) = "IDNATUREZARECEITA" Then

                Return False
            End If
        End If

        Return True
    End Function

#Region "Funções para Validar Saldo Invertido Conta - Rotina de Exclusão de Folhas"
    ''' <summary>
    ''' Returns False and fills parMensagemErro once the first movement row is found that would
    ''' leave the balance of its element combination negative. That check is made either up to
    ''' pardtMovimento or on any later day. It returns True when no row fails or when the validation
    ''' does not apply.
    ''' </summary>
    Private Function funValidaSaldoInvertido(ByVal parElementosCC As SULibrary.clsContainer,
                                                ByVal parMovimentoCC As SULibrary.clsContainer,
                                                ByVal paridEstorno As Boolean,
                                                ByVal parcdContaContabil As Integer,
                                                ByVal parNrSequencia As Integer,
                                                ByVal parTipoLancamento As String,
                                                ByVal parCdContaCorrenteTCE As Integer,
                                                ByVal parCdUnidadeGestora As Short,
                                                ByVal paridFuncionalidade As enumEngrenagem,
                                                ByVal pardtMovimento As Date,
                                                ByVal paridSuperavitFinanceiro As String,
                                                ByRef parMensagemErro As String,
                                                Optional ByVal parExclusao As Boolean = False,
                                                Optional ByVal parValidaLiquidacao As Boolean = False,
                                                Optional ByVal parSistemaOrigem As enumSistemaOrigem = enumSistemaOrigem.sisAdministrativo) As Boolean

        'VALIDANDO INVERSÃO DE SALDO - CONTABILIDADE
        If paridEstorno OrElse ((paridFuncionalidade = enumEngrenagem.engAdministrativoEstornoLiq OrElse
           paridFuncionalidade = enumEngrenagem.engAdministrativoLiquidacao OrElse
           parSistemaOrigem = enumSistemaOrigem.Mensageria) AndAlso Not parValidaLiquidacao) OrElse paridFuncionalidade = enumEngrenagem.engEstoquePosicaoSaldo Then
            ' Reversals and stock-position postings are never checked. Liquidation, liquidation
            ' reversal and Mensageria-origin postings are skipped unless parValidaLiquidacao asks
            ' for the check.
            Return True
        End If

        Dim blnRetorno As Boolean = True

        Dim strSQL As VBLibrary.AutoStringBuilder
        Dim rs As DAORecordset

        Dim conMovimentoCC As SULibrary.clsContainer
        Dim strWhere As VBLibrary.AutoStringBuilder
        Dim strGroupBy As VBLibrary.AutoStringBuilder
        Dim strElementosComuns As VBLibrary.AutoStringBuilder
        Dim strFromGroupBy As VBLibrary.AutoStringBuilder
        Dim numValor As Decimal
        Dim intCampo As Short
        Dim strValor As String
        Dim numSaldo As Decimal
        Dim dtMovimento As Date
        Dim idNaturezaSaldo As enuTipoNaturezaSaldo

        conMovimentoCC = New SULibrary.clsContainer

        'Consultando tipo movimento da Conta Contábil
        strSQL = "SELECT idNaturezaSaldo, cdNivelContabil, idInversaoSaldoCorrente FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        strSQL &= " WHERE cdContaContabil = " & parcdContaContabil

        'Executar a consulta SQL
        If Not supConsultaSQL(strSQL, enuOpenOptions.adOpenDynamic, glbDatabaseMvtoODBC, rs) Then
            Return False
        End If

        'Verificando se não será necessário validar a conta
        If rs("idNaturezaSaldo").Value = enuTipoNaturezaSaldo.enuTNSNaoInformada OrElse
           rs("idNaturezaSaldo").Value = enuTipoNaturezaSaldo.enuTNSMista OrElse
           rs("idInversaoSaldoCorrente").Value = "S" OrElse
          (rs("idNaturezaSaldo").Value = enuTipoNaturezaSaldo.enuTNSDevedora AndAlso parTipoLancamento = "D" OrElse
           rs("idNaturezaSaldo").Value = enuTipoNaturezaSaldo.enuTNSCredora AndAlso parTipoLancamento = "C") Then

            rs.Close()

            Return True
        End If

        idNaturezaSaldo = rs("idNaturezaSaldo").Value
        rs.Close()

        strWhere = " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        strWhere &= " And cdContaContabil = " & parcdContaContabil
        strWhere &= " And cdContaCorrenteTCE = " & parCdContaCorrenteTCE
        strWhere &= " And nrSequencia = " & parNrSequencia
        strWhere &= " AND idStatus IN (0,1) "

        'Consulta Movimento da Conta Corrente ---------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT * FROM MovimentoCC_TCE"
        strSQL &= strWhere
        conMovimentoCC.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        While Not conMovimentoCC.EOF()

            ' A due date on or before 12/30/1899 (the zero date) is treated as absent, so
            ' vlMovimento is used; otherwise vlVencimento is used.
            numValor = IIf(conMovimentoCC.FieldByName("dtVencimento").AsDate <= #12/30/1899#, conMovimentoCC.FieldByName("vlMovimento").AsCurrency, conMovimentoCC.FieldByName("vlVencimento").AsCurrency)

            ' The value is signed from the nature's point of view: +1 when the posting side
            ' matches the nature, -1 otherwise. For example, a credit of 200 on a debtor account
            ' gives -200.
            If idNaturezaSaldo = enuTipoNaturezaSaldo.enuTNSDevedora Then
                numValor = numValor * IIf(parTipoLancamento = "D", 1, -1)

            Else
                numValor = numValor * IIf(parTipoLancamento = "D", -1, 1)
            End If

            ' On exclusion the sign is flipped, so the later "numSaldo - numValor" removes this
            ' movement's effect from the stored balance.
            If parExclusao Then
                numValor *= -1
            End If

            ' The filters are rebuilt for every row because each row supplies its own element
            ' values. nrSequencia is left out so that the whole combination's balance is summed.
            strWhere = " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            strWhere &= " And cdContaContabil = " & parcdContaContabil
            strWhere &= " And cdContaCorrenteTCE = " & parCdContaCorrenteTCE
            strWhere &= " AND idStatus IN (0,1) "

            ' The correlation clause ties the SA rows of the later subquery to the SF row being
            ' grouped. Element fields are added below as literal values, the same ones used in
            ' strWhere.
            strFromGroupBy = " WHERE SA.cdUnidadeGestora = SF.cdUnidadeGestora"
            strFromGroupBy &= " And SA.cdContaContabil = SF.cdContaContabil"
            strFromGroupBy &= " And SA.cdContaCorrenteTCE = SF.cdContaCorrenteTCE"

            strGroupBy = " cdUnidadeGestora, cdContaContabil, cdContaCorrenteTCE"

            strElementosComuns = ""

            ' Container fields are numbered from 1 to FieldCount; each accepted field adds one
            ' equality filter, one group column and one "label = value; " entry.
            For intCampo = 1 To parMovimentoCC.FieldCount

                'Ticket #115563 - Não considerar natureza de receita e despesa e fonte de recursos
                'diferentes de zero para após 01/2022 ----------
                If FunConsideraCamposMovimentoCC_TCE_GroupBy(parCdContaCorrenteTCE, parMovimentoCC.Field(intCampo).Name) = False Then
                    Continue For
                End If
                '-----------------------------------------------------------------------------------------------
                strWhere &= " And " & parMovimentoCC.Field(intCampo).Name & " = "

                strFromGroupBy &= " And SA." & parMovimentoCC.Field(intCampo).Name & " = "

                strGroupBy &= ", " & parMovimentoCC.Field(intCampo).Name

                'Validando Elementos Comuns
                parElementosCC.Locate("dsCampoElementoComum", parMovimentoCC.Field(intCampo).Name)

                If String.IsNullOrWhiteSpace(strElementosComuns) Then
                    strElementosComuns &= " "
                End If

                If parMovimentoCC.Field(intCampo).Name = "dtAnoEmissao" Then
                    strElementosComuns &= "Ano de Emissão = "
                Else
                    strElementosComuns &= parElementosCC.FieldByName("dsElementoComum").AsString & " = "
                End If

                strValor = conMovimentoCC.FieldByName(parMovimentoCC.Field(intCampo).Name).Value

                If parMovimentoCC.Field(intCampo).Name = "idNaturezaDespesa" Then
                    strElementosComuns &= fugRetornacdNaturezaDespesa(strValor)

                ElseIf parMovimentoCC.Field(intCampo).Name = "idNaturezaReceita" Then
                    strElementosComuns &= fugRetornacdNaturezaReceita(strValor)

                ElseIf parMovimentoCC.Field(intCampo).Name = "cdAplicacao" Then
                    ' When the application code must be zeroed for this account, strValor itself
                    ' becomes 0. That zero is then used by the SQL filters below as well as by the
                    ' message.
                    If funZeraFonteRecursoCodigoAplicacaoTCE(parCdContaCorrenteTCE, parElementosCC.FieldByName("idElementoComum").AsInteger, paridSuperavitFinanceiro) Then
                        strValor = 0
                        strElementosComuns &= strValor
                    Else
                        strElementosComuns &= fugRetornaCdAplicacaoID(strValor)
                    End If

                ElseIf parMovimentoCC.Field(intCampo).Name = "ID_FONTEDESTINACAO" Then
                    ' The destination is also zeroed when the stored value is numeric zero.
                    ' Otherwise the id is converted to its code for the message only, while the
                    ' filter below still uses the raw id.
                    If funZeraFonteDestinacaoMSC(parCdContaCorrenteTCE, parElementosCC.FieldByName("idElementoComum").AsInteger, paridSuperavitFinanceiro) OrElse strValor = 0.0 Then
                        strValor = 0
                        strElementosComuns &= strValor
                    Else
                        strElementosComuns &= funObterCodigoDestinacaoFontePorID(strValor)
                    End If

                ElseIf parMovimentoCC.Field(intCampo).Name = "ID_NATUREZA_DESPESA" OrElse
                    parMovimentoCC.Field(intCampo).Name = "CD_DESPESA_MDE_ASPS" Then
                    ' These two fields are written as NAME[value] markers, which
                    ' funConverteCamposMensagem later replaces with the nature code or the
                    ' MDE/ASPS description.
                    strElementosComuns &= parMovimentoCC.Field(intCampo).Name & "[" & strValor & "]"
                Else
                    strElementosComuns &= strValor
                End If

                strElementosComuns &= "; "

                'Filtrando Elementos Comuns
                Select Case parMovimentoCC.FieldByName(parMovimentoCC.Field(intCampo).Name).DataType
                    Case enuContainerDataType.enuCDTBoolean
                        strWhere &= strValor
                        strFromGroupBy &= strValor

                    Case enuContainerDataType.enuCDTNumber
                        strWhere &= funSQLAjustaNumericoDecimal(strValor)
                        strFromGroupBy &= funSQLAjustaNumericoDecimal(strValor)

                    Case enuContainerDataType.enuCDTDate
                        strWhere &= funSQLAjustaData_SQLSemConversao(strValor)
                        strFromGroupBy &= funSQLAjustaData_SQLSemConversao(strValor)

                    Case Else
                        strWhere &= funSQLAjustaString_SQLSemConversao(strValor)
                        strFromGroupBy &= funSQLAjustaString_SQLSemConversao(strValor)

                End Select

            Next

            numSaldo = 0

            ' Balance up to and including pardtMovimento, oriented by the nature (debits minus
            ' credits for debtor accounts, credits minus debits otherwise). Each entry counts
            ' vlVencimento when positive, else vlMovimento.
            strSQL = "SELECT " & strGroupBy & ", "

            If idNaturezaSaldo = enuTipoNaturezaSaldo.enuTNSDevedora Then
                strSQL &= " SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strSQL &= " - SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) as Saldo"
            Else
                strSQL &= " SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strSQL &= " - SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) as Saldo"
            End If

            strSQL &= " FROM MovimentoCC_TCE"
            strSQL &= strWhere
            strSQL &= " AND dtMovimento <= " & funSQLAjustaData_SQLSemConversao(pardtMovimento)

            strSQL &= " GROUP BY " & strGroupBy

            If Not supConsultaSQL(strSQL, enuOpenOptions.adOpenStatic, glbDatabaseMvtoODBC, rs) Then
                Return False
            End If

            If Not rs.EOF AndAlso Not IsNull(rs("saldo").Value) Then
                numSaldo = rs("saldo").Value

                If parExclusao Then
                    numSaldo = numSaldo - numValor
                End If
            End If

            rs.Close()

            ' Reports only when this movement itself causes the negative balance. For a posting
            ' with numValor -200, a balance of -50 fails because it was 150 before. A balance of
            ' -300 passes because it was already -100. For an exclusion with stored balance 100
            ' and numValor 150, numSaldo becomes -50 while 100 was not negative, so it fails.
            If (parExclusao AndAlso numSaldo < 0 AndAlso numSaldo + numValor >= 0) _
                OrElse (Not parExclusao AndAlso numSaldo < 0 AndAlso numSaldo >= numValor) Then

                ' The leading ";" and the ";;" act as separators in the same way as the items that
                ' funConverteCamposMensagem joins with ";".
                parMensagemErro = ";Valor do movimento excederá o saldo corrente no dia " & VB6Methods.Format6(pardtMovimento, "dd/mm/yyyy", 0, 0)
                parMensagemErro &= ", deixando-o negativo em R$ " & VB6Methods.Format6(VB6Methods.Abs6(numSaldo), "###,###,###,###,##0.00", 0, 0) & "."
                parMensagemErro &= ";;Elementos Comuns:"

                'Visualizando Elementos Comuns
                parMensagemErro &= ";" & funConverteCamposMensagem(strElementosComuns, pardtMovimento)

                Return False
            End If

            '>>Analisando Saldo com Elementos Comuns
            Dim strFrom As VBLibrary.AutoStringBuilder


            'Subquery para obtenção do saldo
            strFrom = "coalesce((SELECT "
            If idNaturezaSaldo = enuTipoNaturezaSaldo.enuTNSDevedora Then
                strFrom &= " SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strFrom &= " - SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) "
            Else
                strFrom &= " SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strFrom &= " - SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) "
            End If
            strFrom &= " FROM MovimentoCC_TCE SA "
            strFrom &= strFromGroupBy
            ' The subquery sums every matching entry strictly before the SF row's date, and
            ' coalesce turns "no earlier entries" into 0.
            strFrom &= "   AND SA.dtMovimento < SF.dtMovimento), 0)"

            'Concatenando Saldo Anterior com a Data Read Write (Data Corrente) para inserir agrupamento correto
            'e validar saldo mesmo quando não haja movimentação na data verificada
            If idNaturezaSaldo = enuTipoNaturezaSaldo.enuTNSDevedora Then
                ' Adds that day's own net movement to the earlier balance, giving the closing
                ' balance of each later day.
                strFrom &= " + CAST( SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strFrom &= " - SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) AS MONEY) "
            Else
                strFrom &= " + CAST( SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
                strFrom &= " - SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) AS MONEY) "
            End If

            strSQL = "SELECT dtMovimento, " & strGroupBy & ", "
            strSQL &= strFrom

            strSQL &= " as Saldo"
            strSQL &= " FROM MovimentoCC_TCE SF"
            strSQL &= strWhere
            ' Only days after pardtMovimento are grouped, and HAVING repeats the whole balance
            ' expression so that only days closing below zero come back.
            strSQL &= "  AND dtMovimento > " & funSQLAjustaData_SQLSemConversao(pardtMovimento)

            strSQL &= "  GROUP BY dtMovimento, " & strGroupBy
            strSQL &= " HAVING "
            strSQL &= strFrom & " < 0"

            numSaldo = 0

            If Not supConsultaSQL(strSQL, enuOpenOptions.adOpenStatic, glbDatabaseMvtoODBC, rs) Then
                Return False
            End If

            ' Just the first returned negative day is examined; its date is kept for the message.
            If Not rs.EOF AndAlso Not IsNull(rs("saldo").Value) Then
                numSaldo = rs("saldo").Value

                If parExclusao Then
                    numSaldo -= numValor
                End If
                dtMovimento = rs("dtMovimento").Value
            End If

            rs.Close()

            ' The rule is the same as for the movement date, now applied to the first later
            ' negative day found.
            If (parExclusao AndAlso numSaldo < 0 AndAlso numSaldo + numValor >= 0) _
                OrElse (Not parExclusao AndAlso numSaldo < 0 AndAlso numSaldo >= numValor) Then

                parMensagemErro = ";Valor do movimento excederá o saldo corrente no dia " & VB6Methods.Format6(dtMovimento, "dd/mm/yyyy", 0, 0)
                parMensagemErro &= ", deixando-o negativo em R$ " & VB6Methods.Format6(VB6Methods.Abs6(numSaldo), "###,###,###,###,##0.00", 0, 0) & "."
                parMensagemErro &= ";;Estrutura do Conta Corrente:"

                'Visualizando Elementos Comuns
                parMensagemErro &= ";" & funConverteCamposMensagem(strElementosComuns, pardtMovimento)

                Return False
            End If

            ' Moves to the next movement row of the sequence; reaching the end without a failure
            ' leaves blnRetorno True.
            conMovimentoCC.MoveNext()

        End While

        Return blnRetorno

    End Function

    'Inclusão para retorno de código contábil da destinação de recursos
    Private Function funObterCodigoDestinacaoFontePorID(ByVal parID As Integer) As String

        ' Resolves a destination id through the MSC cache and returns its source code. The caller
        ' passes strValor, which is converted implicitly to Integer.
        Dim objDadoDestinacao As FonteDestinacaoNegocio = CacheCadastrosMSC.ObterDestinacaoRecursos(parID)

        ' When the cache has nothing for the id, the reported message names the missing id.
        If objDadoDestinacao Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Id {0} da Fonte/Destinação de Recursos não foi localizado.", parID))
        End If

        Return objDadoDestinacao.FonteDestinacao.CodigoFonte

    End Function
#End Region

#End Region

End Class
