' Writes to the database what cancelling or reissuing a budget commitment changes: the
' commitment's item rows, the cancellation movement, the balances of the expense accounts and the
' supplier, and the cancelled total of the commitment. It also bumps a version of integration
' parameters. Each step returns a Boolean and stops at the first query or command that fails. A
' write already run is not undone here. All the methods read shared class state:
' AnulacaoEmpenhoViewModel, _locidEmpenho, _LocSequenciaMovimento, _UFPrefeitura and the
' Anulacao/Reemissao flags. Text goes into the SQL through funSQLAjustaString, and decimals
' through supConverteNumeroFormatoAmericano.
Imports CP.Cripto
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SistemaUnico
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class AnulacaoEmpenhoOrcamentarioController

#Region " Atributos "

    ' Variável que armazena o evento que será gerado

#End Region


#Region "Métodos"

    ''' <summary>
    ''' Rewrites the item rows of the commitment (nrSequenciaSubempenho 0). It may first clear rows
    ''' left by an earlier reissue. It then continues numbering after the highest existing
    ''' nrSequenciaItens, may add a summary row with nrItem 100000, and then adds one row for each
    ''' entry of _locItemEmpenho.
    ''' </summary>
    Private Function GravaItemEmpenho() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaItemEmpenho
        ' Descrição.......: Grava os itens do empenho no banco de dados
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        Dim LocRegAuxiliar As DAORecordset
        Dim locN1 As Int32
        ' Stays 0 when the commitment has no rows yet, so the first row written gets sequence 1.
        Dim locSequenciaItens As Integer = 0
        Dim locNrItem As Long
        Dim locQuantidade As Decimal
        Dim locVlUnitario As Decimal
        Dim locInsertItens As AutoStringBuilder
        Dim locSQL As AutoStringBuilder

        '-- Se não existir itens, retorna
        If VB6ArrayMethods.UBound6(_locItemEmpenho, 1) = 0 Then
            Return True
        End If

        '-- Se for reemissão, exluirá os itens gerados a menos da sequencia atual (=1)
        If Reemissao Then
            '-- Se não tem subindice de movimento, não foi gerada nenhuma anulação ou reemissão posterior,
            '-- neste caso o ultimo registro não será apagado
            If _LocSequenciaMovimento > 0 OrElse _UFPrefeitura = "MA" Then
                locSQL = "DELETE From ItensEmpenho Where cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
                locSQL &= " And idEmpenho = " & _locidEmpenho & " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
                locSQL &= " And nrSequenciaSubempenho = 0"
                ' Rows with idItem 1 are never deleted by this command.
                locSQL &= " And idItem <> 1"
                ' Outside MA the summary row (nrItem 100000) of the movement is also kept. In MA
                ' it is deleted together with the other rows, and for a reissue in MA the insert
                ' further down writes it again.
                If _UFPrefeitura <> "MA" Then
                    locSQL &= " And nrItem <> " & 100000
                End If
                ' Only rows of the current movement sequence are affected, so rows of other
                ' movements survive.
                locSQL &= " And nrSequenciaMovimento = " & _LocSequenciaMovimento

                ' If the delete fails, the method returns False before any row is inserted.
                If Not supExecutaSQL(locSQL, 0, glbDatabaseMvtoODBC) Then
                    Return False
                End If
            End If
        End If

        '-- Monta o sql de select
        locSQL = "Select nrSequenciaItens From ItensEmpenho Where cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
        locSQL &= " And idEmpenho = " & _locidEmpenho & " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
        locSQL &= " And nrSequenciaSubempenho = 0"
        locSQL &= " And idItem <> 9"

        '-- Ordena os registros pela sequecia do item
        locSQL &= " ORDER BY nrSequenciaItens"


        '-- Consulta os registros no banco
        If Not supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, LocRegAuxiliar) Then
            Return False
        End If

        ' When the recordset is empty, EOF is true and the counter keeps 0.
        If Not LocRegAuxiliar.EOF Then
            '-- Move o ponteiro pro ultimo registro do Result
            LocRegAuxiliar.MoveLast(0)
            locSequenciaItens = LocRegAuxiliar("nrSequenciaItens").Value
        End If
        '-- Fecha o result e libera o objeto da memória
        LocRegAuxiliar.Close()

        ' The summary row is written for a cancellation, for a reissue in MA, or whenever the
        ' typed expense balance is non-zero. Its quantity is 0, its unit and description are a
        ' single space, and its value is _locSaldoDespesa.
        If Anulacao OrElse (_locSaldoDespesaDigitado <> 0 OrElse (Reemissao AndAlso _UFPrefeitura = "MA")) Then
            '-- Próximo item do empenho
            locSequenciaItens = locSequenciaItens + 1

            ' Monta o comando SQL
            locInsertItens = "INSERT INTO ItensEmpenho ("
            locInsertItens &= "cdUnidadeGestora, "
            locInsertItens &= "dtAnoEmissao, "
            locInsertItens &= "idEmpenho, "
            locInsertItens &= "nrEmpenho, "
            locInsertItens &= "nrSequenciaSubempenho, "
            locInsertItens &= "nrSequenciaItens, "
            locInsertItens &= "idItem, "
            locInsertItens &= "nrItem, "
            locInsertItens &= "qtItem, "
            locInsertItens &= "unItem, "
            locInsertItens &= "dsItem, "
            locInsertItens &= "vlUnitarioItem, "
            locInsertItens &= "nrSequenciaMovimento) "

            locInsertItens &= "VALUES ("
            locInsertItens &= AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora.ToString()
            locInsertItens &= ", " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
            locInsertItens &= ", " & _locidEmpenho
            locInsertItens &= ", " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
            locInsertItens &= ", 0 "
            locInsertItens &= ", " & locSequenciaItens
            ' idItem is 2 for a cancellation and for a reissue whose movement type is "Anulação".
            ' Any other reissue gets 3. The same rule is repeated for the item rows below.
            If Anulacao Then
                locInsertItens &= ", 2 "
            ElseIf Reemissao Then
                If _locTipoMovimento = "Anulação" Then
                    locInsertItens &= ", 2 "
                Else 'reemissao ou reforço
                    locInsertItens &= ", 3 "
                End If
            End If
            'Este item vlUnitarioItem é o valor total registrado. para corresponder ao nrItem 100000
            'o valor corresponder a soma de vlUnitarioItem dos itens posteriores pode ser negativo
            locInsertItens &= ",  " & 100000
            locInsertItens &= ", 0 " 'nrQuantidade dos itens
            ' Text values are wrapped in double quotes after passing through supDuplicaAspas. Here
            ' both unit and description are a single space.
            locInsertItens &= ", """ & supDuplicaAspas(" ") & """" 'Unidade de medida do item
            locInsertItens &= ", """ & supDuplicaAspas(" ") & """"
            locInsertItens &= ", " & supConverteNumeroFormatoAmericano(_locSaldoDespesa) 'vlUnitario, aqui e referente ao valor total registrado
            ' The row is tagged with the current movement sequence. This is the same value the
            ' reissue delete above filters on.
            locInsertItens &= ", " & _LocSequenciaMovimento
            locInsertItens &= ")"
            If Not supExecutaSQL(locInsertItens, 0, glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If

        '-- Itens do Empenho
        For locN1 = 1 To VB6ArrayMethods.UBound6(_locItemEmpenho, 1)

            ' Item do empenho
            locSequenciaItens = locSequenciaItens + 1

            '-- Converte os valores numéricos do item
            If Not Long.TryParse(If(Trim(_locItemEmpenho(locN1).nrItem) = "", "0", Trim(_locItemEmpenho(locN1).nrItem)), locNrItem) Then
                Return False
            End If
            ' Quantity and unit value go through ConverteValorItem, so blanks become 0 and text
            ' that cannot be parsed aborts the method.
            If Not ConverteValorItem(_locItemEmpenho(locN1).nrQuantidade, locQuantidade) Then
                Return False
            End If
            If Not ConverteValorItem(_locItemEmpenho(locN1).vlUnitario, locVlUnitario) Then
                Return False
            End If

            ' Monta o comando SQL
            locInsertItens = "INSERT INTO ItensEmpenho ("
            locInsertItens &= "cdUnidadeGestora, "
            locInsertItens &= "dtAnoEmissao, "
            locInsertItens &= "idEmpenho, "
            locInsertItens &= "nrEmpenho, "
            locInsertItens &= "nrSequenciaSubempenho, "
            locInsertItens &= "nrSequenciaItens, "
            locInsertItens &= "idItem, "
            locInsertItens &= "nrItem, "
            locInsertItens &= "qtItem, "
            locInsertItens &= "unItem, "
            locInsertItens &= "dsItem, "
            locInsertItens &= "vlUnitarioItem, "
            locInsertItens &= "nrSequenciaMovimento) "

            locInsertItens &= "VALUES ("
            locInsertItens &= AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora.ToString()
            locInsertItens &= ", " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
            locInsertItens &= ", " & _locidEmpenho
            locInsertItens &= ", " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
            locInsertItens &= ", 0 "
            locInsertItens &= ", " & locSequenciaItens
            If Anulacao Then
                locInsertItens &= ", 2 "
            ElseIf Reemissao Then
                If _locTipoMovimento = "Anulação" Then
                    locInsertItens &= ", 2 "
                Else  'reemissao ou reforço
                    locInsertItens &= ", 3 "
                End If
            End If
            locInsertItens &= ", " & locNrItem.ToString()
            locInsertItens &= ", " & supConverteNumeroFormatoAmericano(locQuantidade)
            ' An empty unit or description is replaced by a single space before quoting.
            locInsertItens &= ", """ & supDuplicaAspas(If(_locItemEmpenho(locN1).unItem = "", " ", _locItemEmpenho(locN1).unItem)) & """" 'Unidade de medida do item
            locInsertItens &= ", """ & supDuplicaAspas(If(_locItemEmpenho(locN1).dsItem8000 = "", " ", _locItemEmpenho(locN1).dsItem8000)) & """"
            locInsertItens &= ", " & supConverteNumeroFormatoAmericano(locVlUnitario)
            locInsertItens &= ", " & _LocSequenciaMovimento
            locInsertItens &= ")"
            If Not supExecutaSQL(locInsertItens, 0, glbDatabaseMvtoODBC) Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Converts a typed quantity or value, returning whether the conversion succeeded. A blank or
    ''' whitespace-only string gives 0 and True. Otherwise the current culture is used: with a comma
    ''' as decimal separator, "1.234,5" becomes 1234.5. NumberStyles.Number accepts group
    ''' separators, a sign and surrounding spaces, but not a currency symbol.
    ''' </summary>
    Private Function ConverteValorItem(ByVal valor As String, ByRef resultado As Decimal) As Boolean
        If Trim(valor) = "" Then
            resultado = 0
            Return True
        End If
        Return Decimal.TryParse(valor, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, resultado)
    End Function

    ''' <summary>
    ''' Finds the next cancellation sequence for the commitment and hands it to
    ''' funGravaMovimentoAnulacao. When Anulacao is false, nothing is read or written and the result
    ''' is True.
    ''' </summary>
    Private Function GravaMovimento() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaMovimento
        ' Descrição.......: Grava Movimento de empenho
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        Dim LocRegAuxiliar As DAORecordset
        Dim LocSequencia As Int32

        '-- Obtém o próximo sub índice de movimentação
        If Anulacao Then
            ' This is the sequence used for the first cancellation of a commitment, when no
            ' earlier cancellation exists.
            LocSequencia = 1
            '-- Consulta a sequencia do ultimo movimento anulado
            If Not supConsultaSQL("Select cdEmenta From Movimento " &
                                      "Where cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao &
                                      " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) &
                                      " And NrSequenciaSubempenho = 0 And IdEmpenho = 1" &
                                      " And cdTipoMovimento = 433" &
                                      " ORDER BY nrSequencia DESC", 0, glbDatabaseMvtoODBC, LocRegAuxiliar) Then
                Return False
            End If

            ' Only the first row is read. Its cdEmenta plus one becomes the new sequence, so a
            ' stored 3 yields 4.
            If Not LocRegAuxiliar.EOF Then LocSequencia = CInt(LocRegAuxiliar("cdEmenta").Value) + 1

            LocRegAuxiliar.Close()
        End If


        '-- Grava Movimento
        '-- Registro habilitado para gerar integração BD e WS siafem e FPE, não gerar LC
        If Anulacao Then
            ' Returns False as soon as the movement write fails.
            If Not funGravaMovimentoAnulacao(LocSequencia) Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds the cancelled amount to the vlAnulado of the principal expense for the month of the
    ''' movement date. vlLiquidado is set to 0 because liquidation does not change. The result of
    ''' funAtualizaRegistro_SaldoDespesa is returned as is.
    ''' </summary>
    Private Function GravaSaldoDespesa() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaSaldoDespesa
        ' Descrição.......: Grava Saldo de Despesa
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        ' Monta objeto de saldo

        Dim ObjSaldo As New objSaldoDespesa With
            {
                .cdUnidadeGestora = _locCdUG,
                .cdDespesa = _locCdDespesaPrincipal,
                .dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento),
                .vlAnulado = AnulacaoEmpenhoViewModel.vlAnulacao,
                .vlLiquidado = 0
            }

        ' Atualiza Saldo
        If Not ObjSaldo.funAtualizaRegistro_SaldoDespesa(cDescricaoLog, AnulacaoEmpenhoViewModel.DataMovimento) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Does the same update as GravaSaldoDespesa, but for the secondary expense code. The same
    ''' cancelled value is recorded against it.
    ''' </summary>
    Private Function GravaSaldoDespesaSecundaria() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaSaldoDespesaSecundaria
        ' Descrição.......: Grava Saldo de Despesa
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        ' Monta objeto de saldo da despesa secundaria

        Dim ObjSaldo As New objSaldoDespesa With
            {
                .cdUnidadeGestora = _locCdUG,
                .cdDespesa = _locCdDespesaSecundaria,
                .dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento),
                .vlAnulado = AnulacaoEmpenhoViewModel.vlAnulacao,
                .vlLiquidado = 0
            }

        ' Atualiza Saldo
        If Not ObjSaldo.funAtualizaRegistro_SaldoDespesa(cDescricaoLog, AnulacaoEmpenhoViewModel.DataMovimento) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Records the cancellation against the supplier as a negative committed value for the month of
    ''' the movement. For example, a cancellation of 150.00 is sent as vlEmpenhado -150.00.
    ''' </summary>
    Private Function GravaSaldoFornecedor() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaSaldoFornecedor
        ' Descrição.......: Grava Saldo Fornecedor
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        ' Monta objeto de saldo
        Dim ObjSaldo As New objSaldoFornecedor With
            {
                .cdUnidadeGestora = _locCdUG,
                .cdFornecedor = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdFornecedor,
                .dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento),
                .vlEmpenhado = AnulacaoEmpenhoViewModel.vlAnulacao * -1,
                .vlLiquidado = 0
            }

        ' Atualiza Saldo
        If Not ObjSaldo.funAtualizaRegistro_SaldoFornecedor(AnulacaoEmpenhoViewModel.DataMovimento, "") Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Adds the cancelled amount to VlAnulado in the ValoresEmpenho row of the commitment
    ''' (subcommitment 0). The row must already exist: when it is missing, a message is shown and
    ''' False is returned.
    ''' </summary>
    Private Function GravaValoresEmpenhoOrc() As Boolean

        '--------------------------------------------------------------------------------
        ' Procedimento....: GravaValoresEmpenho
        ' Descrição.......: Grava Valores de Empenho
        ' Criação.........: 11/08/06
        '--------------------------------------------------------------------------------

        Dim LocRegAuxiliar As DAORecordset

        If Not supConsultaSQL("Select nrEmpenho FROM ValoresEmpenho WHERE cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao &
                              " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) &
                              " And nrSequenciaSubempenho = 0",
                                      0, glbDatabaseMvtoODBC, LocRegAuxiliar) Then

            Return False

        End If

        '= Registro não existe =
        If LocRegAuxiliar.EOF Then
            ' A missing values row is reported to the user and stops the update. No row is created
            ' to replace it.
            Call Mensagem("Erro na tabela de valores de empenho")
            LocRegAuxiliar.Close()
            Return False
        End If
        LocRegAuxiliar.Close()

        ' Atualiza Empenho
        If Not supExecutaSQL("UPDATE ValoresEmpenho Set " &
                                 "VlAnulado = VlAnulado + " & supConverteNumeroFormatoAmericano(AnulacaoEmpenhoViewModel.vlAnulacao) &
                                 " WHERE cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao &
                                 " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) &
                                 " And nrSequenciaSubempenho = 0",
                                 0, glbDatabaseMvtoODBC) Then

            Return False

        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Increments the version of the LC integration parameters for the current fiscal year in the
    ''' CP database. The result is False when IncrementarVersao reports failure.
    ''' </summary>
    Private Function FunAtualizarVersaoParametrosLC() As Boolean
        Dim ServicoLC As IParametrosIntegracaoLCServico = New ParametrosIntegracaoLCServico(False)
        If Not ServicoLC.IncrementarVersao(_Exercicio, glbDataBaseCPODBC) Then
            Return False
        End If
        Return True
    End Function

#End Region

End Class
