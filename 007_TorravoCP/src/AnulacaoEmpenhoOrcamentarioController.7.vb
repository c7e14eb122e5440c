' Validates, adds, edits, removes and totals the item lines and cost-centre allocations for an
' annulment of a budget commitment, showing a message and returning False whenever a rule fails.
' Item lines are kept in _locItemEmpenho and cost centres in _locCentroCustos. Both are 1-based
' arrays whose slot 0 is unused, so an upper bound of 0 means the list is empty. The flags
' _locAlteracao and _locAlteracaoCCusto choose between editing an existing row and appending a new
' one, and each insert routine clears its flag afterwards. Item and cost-centre totals are checked
' against AnulacaoEmpenhoViewModel.vlAnulacao when rows are added and again by the final
' validation functions.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dados

Partial Public Class AnulacaoEmpenhoOrcamentarioController

#Region "Informações Adicionais"

    ''' <summary>
    ''' Rejects a blank description. When either the Audesp or the Sigap flag is set, it also
    ''' requires the trimmed text to have at least 10 characters as measured by Len6. For example, "
    ''' Papel A4 " trims to 8 characters and fails only if one of the flags is on.
    ''' </summary>
    Public Function Validar_DsItem(ByVal parDsItem As String,
                                   ByVal parglbUsaAudesp As Boolean,
                                   ByVal parglbUsaSigap As Boolean) As Boolean


        If String.IsNullOrWhiteSpace(parDsItem) Then
            Mensagem("Campo Descrição do Item tem conteúdo obrigatório.")
            Return False
        Else
            If parglbUsaAudesp OrElse parglbUsaSigap Then
                If Len6(Trim(parDsItem)) < 10 Then
                    Mensagem("Descrição do Item deve possuir no mínimo 10 caracteres.")
                    Return False
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Validates the candidate item and then either overwrites row parLinha (edit mode) or appends
    ''' a new row. It refuses any change that would push the items' total above vlAnulacao.
    ''' </summary>
    Public Function Inserir_ItemEmpenho(ByVal parNrItem As String,
                                       ByVal parDsItem As String,
                                       ByVal parUnidadeItem As String,
                                       ByVal parVlItem As String,
                                       ByVal parQuantidadeItem As String,
                                       ByVal parLinha As Integer,
                                       ByVal parglbUsaAudesp As Boolean,
                                       ByVal parglbUsaSigap As Boolean) As Boolean


        If Not Validar_QuantidadeItem(parVlItem, parQuantidadeItem) Then
            Return False
        End If

        If Not Validar_Valor_Unitario(parVlItem, parQuantidadeItem) Then
            Return False
        End If

        If Not Validar_DsItem(parDsItem, parglbUsaAudesp, parglbUsaSigap) Then
            Return False
        End If

        ' With no rows stored there is nothing to edit, so edit mode is cleared and the call falls
        ' through to insertion.
        If UBound(_locItemEmpenho) = 0 Then
            _locAlteracao = False
        End If

        ' The row is overwritten before the total is computed, so ObterTotalItens already counts
        ' the edited values and the candidate must not be added a second time below.
        If _locAlteracao Then 'Alteração do Item
            _locItemEmpenho(parLinha).nrItem = parNrItem
            _locItemEmpenho(parLinha).nrQuantidade = parQuantidadeItem
            _locItemEmpenho(parLinha).unItem = parUnidadeItem
            ' dsItem keeps at most the first 500 characters, while dsItem8000 keeps the full text.
            _locItemEmpenho(parLinha).dsItem = Left(parDsItem, 500)
            _locItemEmpenho(parLinha).dsItem8000 = parDsItem
            _locItemEmpenho(parLinha).vlUnitario = parVlItem
            _locItemEmpenho(parLinha).vlTotal = fugCalculaValorTotalItem(_locItemEmpenho(parLinha).vlUnitario,
                                                                         _locItemEmpenho(parLinha).nrQuantidade)
        End If

        Dim tabVlItens As Decimal

        tabVlItens = ObterTotalItens()

        ' In insert mode the new row is not stored yet, so its quantity times unit value is added
        ' by hand. For example, stored rows totalling 100.00 plus quantity "3" at "20.50" gives
        ' 161.50, which is rejected if vlAnulacao is 150.00. A blank quantity adds nothing.
        If Not _locAlteracao Then
            If Trim(parQuantidadeItem) <> "" Then
                tabVlItens = tabVlItens + CDec(parQuantidadeItem) * CDec(parVlItem)
            End If
        End If

        ' The total is rounded to two decimals so the comparison matches the precision of the
        ' annulment amount.
        tabVlItens = Format6(tabVlItens, "0.00", 0, 0)

        If AnulacaoEmpenhoViewModel.vlAnulacao < tabVlItens Then
            Mensagem("Total dos Itens maior que o Valor da Anulação do Empenho.")
            Return False
        End If

        If Not _locAlteracao Then 'Inclusão do Item
            ' Grows the array by one while keeping existing rows. The new row always lands at the
            ' new upper bound.
            ReDim Preserve _locItemEmpenho(UBound6(_locItemEmpenho, 1) + 1)
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).nrItem = parNrItem
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).nrQuantidade = parQuantidadeItem
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).unItem = parUnidadeItem
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).dsItem = Left(parDsItem, 500)
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).dsItem8000 = parDsItem
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).vlUnitario = parVlItem
            _locItemEmpenho(UBound6(_locItemEmpenho, 1)).vlTotal = fugCalculaValorTotalItem(_locItemEmpenho(UBound6(_locItemEmpenho, 1)).vlUnitario, _locItemEmpenho(UBound6(_locItemEmpenho, 1)).nrQuantidade)
        End If

        ' Resetting the flag makes the next call default to insertion unless edit mode is set
        ' again.
        _locAlteracao = False
        Return True

    End Function

    ''' <summary>
    ''' Rows occupy 1..UBound, so with 3 items stored this returns 4.
    ''' </summary>
    Public Function ObterProximo_NrItem() As Integer
        Return UBound6(_locItemEmpenho, 1) + 1
    End Function

    ''' <summary>
    ''' Sums quantity times unit value over all item rows and rounds the result to two decimals. It
    ''' returns 0 when the list is empty.
    ''' </summary>
    Public Function ObterTotalItens() As Decimal
        Dim tabVlItens As Decimal
        Dim tabVlItem As Decimal
        Dim tabVlUnitario As Decimal
        Dim intCont As Integer
        tabVlItens = 0
        tabVlItem = 0
        tabVlUnitario = 0

        If UBound6(_locItemEmpenho, 1) > 0 Then

            ' Outside the LC integration case the sum is delegated to funCalculaItens. The loop
            ' below handles rows where quantity and unit value may sit on separate rows.
            If Not _locEmpenhoIntegracaoLC Then
                tabVlItens = funCalculaItens(_locItemEmpenho)
            Else
                ' tabVlItem and tabVlUnitario carry over between rows. A row with only a quantity
                ' stores it in tabVlItem, and a row with only a unit value stores it in
                ' tabVlUnitario. Once both are set, their product is added. For example, row 1
                ' with quantity 4 and no value, then row 2 with no quantity and value 2.5, adds 10
                ' at row 2. The pairing also works in the reverse order. The short-circuit
                ' operators keep CDec from running on blank text.
                For intCont = 1 To UBound6(_locItemEmpenho, 1)

                    If Trim(_locItemEmpenho(intCont).nrQuantidade) <> "" AndAlso CDec(_locItemEmpenho(intCont).nrQuantidade) > 0 Then
                        If Trim(_locItemEmpenho(intCont).vlUnitario) = "" OrElse CDec(_locItemEmpenho(intCont).vlUnitario) = 0 Then
                            tabVlItem = _locItemEmpenho(intCont).nrQuantidade
                        End If
                    End If

                    If Trim(_locItemEmpenho(intCont).nrQuantidade) = "" OrElse CDec(_locItemEmpenho(intCont).nrQuantidade) = 0 Then
                        If Trim(_locItemEmpenho(intCont).vlUnitario) <> "" AndAlso CDec(_locItemEmpenho(intCont).vlUnitario) > 0 Then
                            tabVlUnitario = _locItemEmpenho(intCont).vlUnitario
                        End If
                    End If

                    If tabVlItem > 0 AndAlso tabVlUnitario > 0 Then
                        tabVlItens = tabVlItens + tabVlItem * tabVlUnitario
                        ' Only the unit value is cleared after pairing. The quantity stays and can
                        ' pair with a later value-only row.
                        tabVlUnitario = 0

                    ElseIf Trim(_locItemEmpenho(intCont).nrQuantidade) <> "" AndAlso CDec(_locItemEmpenho(intCont).nrQuantidade) > 0 Then
                        If Trim(_locItemEmpenho(intCont).vlUnitario) <> "" AndAlso CDec(_locItemEmpenho(intCont).vlUnitario) > 0 Then
                            tabVlItens = tabVlItens + _locItemEmpenho(intCont).nrQuantidade * _
                                    _locItemEmpenho(intCont).vlUnitario
                        End If
                    End If
                Next
            End If
        End If

        tabVlItens = Format6(tabVlItens, "0.00", 0, 0)

        ObterTotalItens = tabVlItens

    End Function

    ''' <summary>
    ''' parNrItem is a row index, such as the one Buscar_Indice_Item_Empenho returns, not an item
    ''' number. Later rows shift down one slot field by field and the array shrinks by one. nrItem
    ''' values are copied unchanged, not renumbered. An index of 0 or less does nothing.
    ''' </summary>
    Public Sub Excluir_Item(ByVal parNrItem As Integer)
        Dim intCont As Integer

        If parNrItem > 0 Then
            For intCont = parNrItem + 1 To UBound6(_locItemEmpenho, 1)
                _locItemEmpenho(intCont - 1).nrItem = _locItemEmpenho(intCont).nrItem
                _locItemEmpenho(intCont - 1).nrQuantidade = _locItemEmpenho(intCont).nrQuantidade
                _locItemEmpenho(intCont - 1).vlUnitario = _locItemEmpenho(intCont).vlUnitario
                _locItemEmpenho(intCont - 1).unItem = _locItemEmpenho(intCont).unItem
                _locItemEmpenho(intCont - 1).dsItem = _locItemEmpenho(intCont).dsItem
                _locItemEmpenho(intCont - 1).dsItem8000 = _locItemEmpenho(intCont).dsItem8000
                _locItemEmpenho(intCont - 1).vlTotal = _locItemEmpenho(intCont).vlTotal
            Next
            ReDim Preserve _locItemEmpenho(UBound6(_locItemEmpenho, 1) - 1)
        End If

    End Sub

    ''' <summary>
    ''' Finds the first row whose nrItem, read numerically through Val, equals parNrItem. It returns
    ''' 0 both when there is no match and when parNrItem is 0, which is safe because row 0 is never
    ''' used.
    ''' </summary>
    Public Function Buscar_Indice_Item_Empenho(ByVal parNrItem As Short) As Integer
        Dim intCont As Integer

        If parNrItem <> 0 Then
            For intCont = 1 To UBound6(_locItemEmpenho, 1)
                If parNrItem = Val(_locItemEmpenho(intCont).nrItem) Then
                    Buscar_Indice_Item_Empenho = intCont
                    Exit Function
                End If
            Next
        End If

        Buscar_Indice_Item_Empenho = 0

    End Function

    ''' <summary>
    ''' A code of 0 or less passes without a lookup. A failed query returns False without this
    ''' method's own message, and a missing row shows "Item não cadastrado.". The integer is
    ''' concatenated straight into the SQL.
    ''' </summary>
    Public Function Validar_cdItemPadrao(ByVal parcdItemPadrao As Integer) As Boolean
        Dim rdoConsulta As DAORecordset

        If parcdItemPadrao > 0 Then
            If Not supConsultaSQL("SELECT * FROM ItemPadrao WHERE cdItemPadrao = " & parcdItemPadrao, 0, glbDataBaseCPODBC, rdoConsulta) Then
                Return False
            End If

            If rdoConsulta.EOF Then
                rdoConsulta.Close()
                Mensagem("Item não cadastrado.")
                Return False
            End If

            rdoConsulta.Close()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads quantity, unit and description of a standard item into _qtItemPadrao, _unItemPadrao
    ''' and _dsItemPadrao. Returns True only when the row exists.
    ''' </summary>
    Public Function Obter_Valores_cdItemPadrao(ByVal parcdItemPadrao As Integer) As Boolean
        Dim rdoConsulta As DAORecordset

        ' The fields are cleared first, so any False result leaves them as 0 and empty strings.
        _qtItemPadrao = 0
        _unItemPadrao = ""
        _dsItemPadrao = ""

        If parcdItemPadrao > 0 Then
            If Not supConsultaSQL("SELECT * FROM ItemPadrao WHERE cdItemPadrao = " & parcdItemPadrao, 0, glbDataBaseCPODBC, rdoConsulta) Then
                Return False
            End If

            If Not rdoConsulta.EOF Then
                _qtItemPadrao = rdoConsulta("qtItemPadrao").Value
                ' A null unit becomes a single space. The description is the concatenation of the
                ' two stored halves, dsItemPadrao1 followed by dsItemPadrao2.
                _unItemPadrao = If(IsNull(rdoConsulta("unItemPadrao").Value), " ", CStr(rdoConsulta("unItemPadrao").Value))
                _dsItemPadrao = CStr(rdoConsulta("dsItemPadrao1").Value) & CStr(rdoConsulta("dsItemPadrao2").Value)
                Obter_Valores_cdItemPadrao = True
                Exit Function
            End If

            rdoConsulta.Close()

        End If

        Obter_Valores_cdItemPadrao = False

    End Function

    ''' <summary>
    ''' Requires at least one item row, since an upper bound of 0 means only the unused slot exists.
    ''' </summary>
    Public Function Validar_Anulacao_Tem_Itens() As Boolean

        If UBound6(_locItemEmpenho, 1) = 0 Then
            Mensagem("Obrigatório informar itens de empenho.")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only a shortfall against vlAnulacao is tested here. Totals above it are already refused when
    ''' items are added or edited in Inserir_ItemEmpenho.
    ''' </summary>
    Public Function Validar_Total_de_Itens() As Boolean

        If ObterTotalItens() < AnulacaoEmpenhoViewModel.vlAnulacao Then
            Mensagem("Total dos Itens diferente do Valor da Anulação do Empenho.")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Requires a non-blank code whose integer value is not zero.
    ''' </summary>
    Public Function Validar_CdCentroCusto(ByVal parCdCentroCusto As String) As Boolean

        If Trim(parCdCentroCusto) = String.Empty Then
            Mensagem("Campo valor do centro de custo tem conteúdo obrigatório.")
            Return False
        End If

        If CInt(parCdCentroCusto) = 0 Then
            Mensagem("O valor informado para o campo é inválido.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Only exact zero is rejected after the blank check, so negative amounts pass.
    ''' </summary>
    Public Function Validar_VlCentroCusto(ByVal parVlCentroCusto As String) As Boolean

        If Trim(parVlCentroCusto) = String.Empty Then
            Mensagem("Campo valor do centro de custo tem conteúdo obrigatório.")
            Return False
        End If

        If CDec(parVlCentroCusto) = 0 Then
            Mensagem("O valor informado para o campo é inválido.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same rule as the value check, applied to the percentage: it must not be blank and must not
    ''' be zero.
    ''' </summary>
    Public Function Validar_VlPercCentroCusto(ByVal parVlPercCentroCusto As String) As Boolean

        If Trim(parVlPercCentroCusto) = String.Empty Then
            Mensagem("Campo percentual tem conteúdo obrigatório.")
            Return False
        End If

        If CDec(parVlPercCentroCusto) = 0 Then
            Mensagem("O valor informado para o campo é inválido.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A blank code skips the check. Otherwise the amount may not exceed the balance for that code.
    ''' For example, a balance of 300 and an amount of 350 is rejected. An unknown code has balance
    ''' 0, so any positive amount fails.
    ''' </summary>
    Public Function Valida_Valor_Estorno_CentroCusto(ByVal parcdCentrodeCusto As String, ByVal parVlCentroCusto As String) As Boolean

        If Not String.IsNullOrWhiteSpace(parcdCentrodeCusto) Then
            If CDec(parVlCentroCusto) > Obter_Saldo_Estornar_CentroCusto(parcdCentrodeCusto) Then
                Mensagem("Valor informado para estorno maior que Saldo do Centro de Custo.")
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' _tabCdCentroCusto and _tabVlCentroCusto are parallel arrays: the balance for the code at
    ''' position i is at position i of the second. The string code is compared numerically through
    ''' Val. Returns 0 when the arrays are Nothing or empty or the code is not found.
    ''' </summary>
    Public Function Obter_Saldo_Estornar_CentroCusto(ByVal parcdCentrodeCusto As String) As Decimal

        If Not _tabCdCentroCusto Is Nothing AndAlso UBound6(_tabCdCentroCusto, 1) > 0 Then
            For intCont = 1 To UBound6(_tabCdCentroCusto, 1)
                If _tabCdCentroCusto(intCont) = Val(parcdCentrodeCusto) Then
                    Obter_Saldo_Estornar_CentroCusto = _tabVlCentroCusto(intCont)

                    Exit Function
                End If
            Next
        End If

        Obter_Saldo_Estornar_CentroCusto = 0

    End Function

    ''' <summary>
    ''' Linear search of the codes that have a balance to reverse. It uses the same numeric
    ''' comparison as Obter_Saldo_Estornar_CentroCusto.
    ''' </summary>
    Public Function Existe_CentroCusto_Para_Estornar(ByVal parcdCentrodeCusto As String) As Boolean

        For intCont = 1 To UBound6(_tabCdCentroCusto, 1)
            If _tabCdCentroCusto(intCont) = Val(parcdCentrodeCusto) Then
                Return True
            End If
        Next intCont

        Return False

    End Function

    ''' <summary>
    ''' Runs checks in order: code, amount, balance available to reverse, and existence of a
    ''' reversible entry. It then either appends a row or updates the rows with the same code. In
    ''' both cases it refuses a cost-centre total above vlAnulacao.
    ''' </summary>
    Public Function Inserir_Centro_de_Custo(ByVal parcdCentrodeCusto As String,
                                            ByVal parVlCentroCusto As String,
                                            ByVal parvlPercCentroCusto As String) As Boolean

        If Not Validar_CdCentroCusto(parcdCentrodeCusto) Then
            Return False
        End If

        ' When the amount is valid, AndAlso skips the percentage check and the ElseIf passes. When
        ' the amount is invalid, the percentage is validated but the ElseIf still rejects. So in
        ' effect a non-zero amount is always required.
        If Not Validar_VlCentroCusto(parVlCentroCusto) AndAlso Not Validar_VlPercCentroCusto(parvlPercCentroCusto) Then
            Mensagem("Obrigatório informar valor ou percentual para o Centro de Custo.")
            Return False
        ElseIf Not Validar_VlCentroCusto(parVlCentroCusto) Then
            Mensagem("Obrigatório informar valor ou percentual para o Centro de Custo.")
            Return False
        End If

        If Not Valida_Valor_Estorno_CentroCusto(parcdCentrodeCusto, parVlCentroCusto) Then
            Return False
        End If

        If Not Existe_CentroCusto_Para_Estornar(parcdCentrodeCusto) Then
            Mensagem("Não existe lançamento a estornar para este Centro de Custo.")
            Return False
        End If

        ' With an empty list there is nothing to edit, so edit mode is cleared and the row is
        ' appended.
        If UBound6(_locCentroCustos, 1) = 0 Then
            _locAlteracaoCCusto = False
        End If

        _locTotalCentroCusto = 0
        _locTotalPercentual = 0

        ' In insert mode, the stored rows (blank text counts as 0) plus the candidate are summed.
        ' For example, stored 200 plus new 150 gives 350, which is rejected when vlAnulacao is
        ' 300.
        If Not _locAlteracaoCCusto Then
            For intCont = 1 To UBound6(_locCentroCustos, 1)
                _locTotalCentroCusto = _locTotalCentroCusto + If(_locCentroCustos(intCont).vlCentroCusto = "", 0, CDec(_locCentroCustos(intCont).vlCentroCusto))
                _locTotalPercentual = _locTotalPercentual + If(_locCentroCustos(intCont).vlPercCCusto = "", 0, CDec(_locCentroCustos(intCont).vlPercCCusto))
            Next
            _locTotalCentroCusto = _locTotalCentroCusto + CDec(parVlCentroCusto)
            _locTotalPercentual = _locTotalPercentual + CDec(parvlPercCentroCusto)

            If _locTotalCentroCusto > AnulacaoEmpenhoViewModel.vlAnulacao Then
                Mensagem("Soma do(s) Valor(es) excedeu o Valor Liquidado.")
                Return False
            End If

            ' The row is stored only after the limit check passes. On rejection,
            ' _locTotalCentroCusto still includes the candidate amount.
            RedimPreserve6(_locCentroCustos, 0, UBound6(_locCentroCustos, 1) + 1)
            _locCentroCustos(UBound6(_locCentroCustos, 1)).cdCentroCusto.Value = parcdCentrodeCusto
            _locCentroCustos(UBound6(_locCentroCustos, 1)).vlPercCCusto = parvlPercCentroCusto
            _locCentroCustos(UBound6(_locCentroCustos, 1)).vlCentroCusto = parVlCentroCusto
        Else
            ' In edit mode the flag is cleared first. Matching rows, compared by trimmed code, are
            ' updated inside the same loop that sums, so the total reflects the new values.
            _locAlteracaoCCusto = False
            For intCont = 1 To UBound6(_locCentroCustos, 1)

                If Trim(_locCentroCustos(intCont).cdCentroCusto.Value) = Trim(parcdCentrodeCusto) Then
                    _locCentroCustos(intCont).vlPercCCusto = parvlPercCentroCusto
                    _locCentroCustos(intCont).vlCentroCusto = parVlCentroCusto
                End If
                _locTotalCentroCusto = _locTotalCentroCusto + If(_locCentroCustos(intCont).vlCentroCusto = "", 0, CDec(_locCentroCustos(intCont).vlCentroCusto))
                _locTotalPercentual = _locTotalPercentual + If(_locCentroCustos(intCont).vlPercCCusto = "", 0, CDec(_locCentroCustos(intCont).vlPercCCusto))
            Next

            If _locTotalCentroCusto > AnulacaoEmpenhoViewModel.vlAnulacao Then
                Mensagem("Soma do(s) Valor(es) excedeu o Valor Liquidado.")
                Return False
            End If

        End If
        Return True

    End Function
    ''' <summary>
    ''' Shifts the rows after parLinha down one slot, shrinks the array, and always recomputes the
    ''' totals, even when parLinha is 0 or less.
    ''' </summary>
    Public Sub Excluir_Centro_de_Custo(ByVal parLinha As Integer)
        Dim intCont As Integer

        If parLinha > 0 Then
            For intCont = parLinha + 1 To UBound6(_locCentroCustos, 1)
                _locCentroCustos(intCont - 1).cdCentroCusto.Value = _locCentroCustos(intCont).cdCentroCusto.Value
                _locCentroCustos(intCont - 1).vlPercCCusto = _locCentroCustos(intCont).vlPercCCusto
                _locCentroCustos(intCont - 1).vlCentroCusto = _locCentroCustos(intCont).vlCentroCusto
            Next
            RedimPreserve6(_locCentroCustos, 0, UBound6(_locCentroCustos, 1) - 1)
        End If
        CalcularTotalCentrodeCusto()
    End Sub

    ''' <summary>
    ''' Builds a query for the cost centres with non-reversal commitment movements on this
    ''' commitment. It filters by year, number, unit and liquidation sequence, with subempenho
    ''' sequence 0. The number passes through funSQLAjustaString before concatenation.
    ''' </summary>
    Public Function ObterSQLCentrodeCustoLancado() As String
        Dim strSQL As AutoStringBuilder

        strSQL = "SELECT CentroCusto.cdCentroCusto, idCentroCusto, cdCentroCustotext, daCentroCusto "
        strSQL &= " FROM MovimentoCentroCusto, CentroCusto"
        strSQL &= " WHERE MovimentoCentroCusto.cdCentroCusto = CentroCusto.cdCentroCusto"
        strSQL &= " AND idEmpenho = 1 AND idEstorno = 0"
        strSQL &= " AND dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao.ToString()
        strSQL &= " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
        strSQL &= " AND nrSequenciaSubempenho = 0"
        ' The parentheses make the sequence match either nrSequencia or nrSequenciaSistema, while
        ' every other AND condition still applies to both.
        strSQL &= " AND (nrSequencia = " & _locSeqMovtoLiquidacao.ToString()
        strSQL &= " OR nrSequenciaSistema = " & _locSeqMovtoLiquidacao.ToString() & ")"
        strSQL &= " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora.ToString()

        ' Grouping gives one row per cost centre even when it has several movements.
        strSQL &= " GROUP BY CentroCusto.cdCentroCusto, idCentroCusto, cdCentroCustotext, daCentroCusto"

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Applies only when cost centres are allocated per commitment and Anulacao is set. In that
    ''' case at least one allocation row is required.
    ''' </summary>
    Public Function Validar_Existe_Rateio_CentrodeCusto() As Boolean
        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho AndAlso Me.Anulacao AndAlso UBound6(_locCentroCustos, 1) = 0 Then
            Mensagem("Não foi efetuado o rateio para o(s) Centro(s) de Custo(s).")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Totals are recomputed from the stored rows, because a rejected insertion leaves
    ''' _locTotalCentroCusto including the candidate. Unlike the item check, this requires exact
    ''' equality with vlAnulacao. An empty list is left to Validar_Existe_Rateio_CentrodeCusto.
    ''' </summary>
    Public Function Validar_Total_Rateio_CentrodeCusto() As Boolean
        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho AndAlso UBound6(_locCentroCustos, 1) > 0 Then
            CalcularTotalCentrodeCusto()
            If _locTotalCentroCusto <> AnulacaoEmpenhoViewModel.vlAnulacao Then
                Mensagem("Valor do rateio para o(s) Centro(s) de Custo(s) difere do valor da Liquidação.")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sums amounts and percentages over rows 1..UBound, treating empty text as 0, and stores the
    ''' results in the shared total fields.
    ''' </summary>
    Public Sub CalcularTotalCentrodeCusto()
        Dim intCont As Integer

        _locTotalCentroCusto = 0
        _locTotalPercentual = 0

        For intCont = 1 To UBound6(_locCentroCustos, 1)
            _locTotalCentroCusto = _locTotalCentroCusto + If(_locCentroCustos(intCont).vlCentroCusto = "", 0, CDec(_locCentroCustos(intCont).vlCentroCusto))
            _locTotalPercentual = _locTotalPercentual + If(_locCentroCustos(intCont).vlPercCCusto = "", 0, CDec(_locCentroCustos(intCont).vlPercCCusto))
        Next
    End Sub

#End Region

End Class
