' Replaces the movement data access object with canned answers so callers can run without a
' database. Queries ignore their filters and hand back fresh Movimento instances or lists built
' from fixed constructor values on each call. The write methods just return True, so nothing
' written is ever read back. Existence checks answer True. Only the dictionary overload of
' ObterDadosMovimento looks at the content of its input.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class MovimentoDaoMock : Implements IMovimentoDao

    ''' <summary>
    ''' Answers True for any identifier, so callers always take their "movement exists" branch.
    ''' </summary>
    Public Function ExisteMovimentoFundamentoLegal(parIDFundamentoLegal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.ExisteMovimentoFundamentoLegal
        Return True
    End Function

    ''' <summary>
    ''' As with the overall check, the unit code does not narrow the answer.
    ''' </summary>
    Public Function ExisteMovimentoFundamentoLegalPorUG(parUnidadeGestora As Integer, parIDFundamentoLegal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.ExisteMovimentoFundamentoLegalPorUG
        Return True
    End Function

    ''' <summary>
    ''' Visual Basic's implicit conversion turns the string literal into a Date on return, so the
    ''' result is the same fixed moment on every call.
    ''' </summary>
    Public Function ObterMenorDataMovimentoFundamentoLegal(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterMenorDataMovimentoFundamentoLegal
        Return "2019-03-11 11:50:28.960"
    End Function

    ''' <summary>
    ''' No resources are held, so disposing only tells the garbage collector to skip finalization.
    ''' </summary>
    Public Sub Dispose() Implements IMovimentoDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Function ObterNrSequenciaEmissao(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, nrSequenciaSubempenho As Short, parDataBaseMovto As DAODatabase) As Integer Implements IMovimentoDao.ObterNrSequenciaEmissao
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Returns the same timestamp text as ObterMenorDataMovimentoFundamentoLegal, but as a String
    ''' with no conversion.
    ''' </summary>
    Public Function ObterDataMovimento(cdUnidadeGestora As Integer, tipoMovimento As Short, cdDespesa As Integer, nrSequencia As Integer, db As DAODatabase) As String Implements IMovimentoDao.ObterDataMovimento
        Return "2019-03-11 11:50:28.960"
    End Function

    ''' <summary>
    ''' Every expense code counts as existing.
    ''' </summary>
    Public Function ExisteDespesa(cdDespesa As Integer, db As DAODatabase) As Boolean Implements IMovimentoDao.ExisteDespesa
        Return True
    End Function

    ''' <summary>
    ''' Both arguments are ignored. Every call builds a new Movimento with the same constructor
    ''' values, which ObterValorEstornar and ObterValorTotalMovimento also use.
    ''' </summary>
    Public Function ObterDadosMovimento(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento Implements IMovimentoDao.ObterDadosMovimento
        Return New Movimento(1000, 12, 10, 15, 9)

    End Function

    ''' <summary>
    ''' Walks the filter entries in the dictionary's enumeration order. Each key other than
    ''' nrNotaReservaSaldo adds one fixed Movimento. Reaching nrNotaReservaSaldo appends a record
    ''' carrying an empenho number and returns at once, so later keys are never visited. For
    ''' example, a filter holding one other key followed by nrNotaReservaSaldo = "1" yields two
    ''' records, the second with NrEmpenho 000001. An empty dictionary yields an empty list.
    ''' </summary>
    Public Function ObterDadosMovimento(parDadosFiltro As Dictionary(Of String, String), db As DAODatabase) As List(Of Movimento) Implements IMovimentoDao.ObterDadosMovimento
        Dim movimentos As New List(Of Movimento)

        For Each dadosFiltro As KeyValuePair(Of String, String) In parDadosFiltro
            Select Case dadosFiltro.Key
                Case "nrNotaReservaSaldo"
                    Dim movimento As New Movimento()

                    ' The value passes through CDbl, so it must be numeric text or the conversion
                    ' throws InvalidCastException. A value equal to 1 picks 000001, and any other
                    ' number picks 000000.
                    If CDbl(dadosFiltro.Value) = 1 Then
                        movimento.NrEmpenho = "000001"
                    Else
                        movimento.NrEmpenho = "000000"
                    End If

                    movimentos.Add(movimento)

                    Return movimentos
                Case Else
                    movimentos.Add(New Movimento(1, 2, 3, 4, 5))
            End Select
        Next

        Return movimentos
    End Function

    Public Function ObterValorEstornar(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento Implements IMovimentoDao.ObterValorEstornar
        Return New Movimento(1000, 12, 10, 15, 9)
    End Function

    Public Function ObterValorTotalMovimento(cdReceita As Integer, codigoUnidadeGestora As Short, dtMovimento As Date, cdHistoricoSistema As Integer, db As DAODatabase) As Movimento Implements IMovimentoDao.ObterValorTotalMovimento
        Return New Movimento(1000, 12, 10, 15, 9)
    End Function

    ''' <summary>
    ''' None of the filters, including the record limit, affect the result: the same two movements
    ''' come back every time.
    ''' </summary>
    Public Function ConsultaMvtoContabilAlteracoesOrcamentarias(parnrMaximoRegistrosConsulta As Integer, pardtMovtoInicial As Date, pardtMovtoFinal As Date, parcdUnidadeGestora As Short,
                                                                parFundamentoLegal As String, parFiltrosTela As String, parFormaContabilizacao As Integer,
                                                                parPrefixoPPA As String, parDataBase As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ConsultaMvtoContabilAlteracoesOrcamentarias
        Dim movimentos As New List(Of Movimento) From {
            New Movimento(12, 12, 13, 3, 3),
            New Movimento(1, 2, 3, 4, 5)
        }

        Return movimentos
    End Function

    ''' <summary>
    ''' Write methods here and below report success without recording anything, so a later query
    ''' never sees the change.
    ''' </summary>
    Public Function Adicionar(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.Adicionar
        Return True
    End Function

    ''' <summary>
    ''' Although the movement is passed ByRef, it is neither replaced nor modified, so the caller's
    ''' fields stay as they were.
    ''' </summary>
    Public Function PreencherCamposMovimentoProcessado(ByRef parMovimento As Movimento, parDataBaseMvto As DAODatabase) As Boolean Implements IMovimentoDao.PreencherCamposMovimentoProcessado
        Return True
    End Function

    ''' <summary>
    ''' Returns the same two movements as the three-list overload of ObterListaMovimentos,
    ''' regardless of date, legal basis or ementa.
    ''' </summary>
    Public Function ObterListaMovimentosEstornarFundamentoLegal(parcdUnidadeGestora As Short, pardtMovimento As Date, parListaTipoMovimento As String, parNrFundamentoLegal As String, paridFundamentoLegal As Integer, parCdEmenta As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentosEstornarFundamentoLegal
        Dim movimentos As New List(Of Movimento) From {
            New Movimento(0, 12, 10, 15, 9),
            New Movimento(1, 10, 3, 4, 10)
        }

        Return movimentos
    End Function

    ''' <summary>
    ''' Always a single new movement, whatever list is passed, including an empty one or Nothing.
    ''' </summary>
    Public Function ConsultaMovtoPorListaMovtoEstorno(parlistaMovimento As ICollection(Of Movimento), parDataBaseMovto As DAODatabase) As Movimento Implements IMovimentoDao.ConsultaMovtoPorListaMovtoEstorno
        Return New Movimento(0, 5, 12, 5, 1)
    End Function

    ''' <summary>
    ''' A fixed pair of movements distinct from the fundamento legal variant. The expense code and
    ''' type list are ignored.
    ''' </summary>
    Public Function ObterListaMovimentosEstornar(parcdUnidadeGestora As Short, parcdDespesa As Integer, pardtMovimento As Date, parListaTipoMovimento As String, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentosEstornar
        Dim movimentos As New List(Of Movimento) From {
            New Movimento(9, 10, 6, 7, 9),
            New Movimento(6, 45, 34, 7, 8)
        }

        Return movimentos
    End Function

    Public Function AtualizarConciliacaoBancaria(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarConciliacaoBancaria
        Return True
    End Function

    Public Function AtualizarValor(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarValor
        Return True
    End Function

    Public Function AtualizarCOVID19(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarCOVID19
        Return True
    End Function

    ''' <summary>
    ''' Reports the removal as done for any unit and sequence, even ones never added.
    ''' </summary>
    Public Function Remover(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.Remover
        Return True
    End Function

    Public Function AtualizarValorPrevisaoReceita(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarValorPrevisaoReceita
        Return True
    End Function

    Public Function ObterUltimaDataMovimento(parListaUGsConsiderar As String, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterUltimaDataMovimento
        Throw New NotImplementedException()
    End Function

    Public Function fugConsulta_SQL_Tipo_Registro(parOpcao As enuFiltroTipoRegistro, parAlias_Tabela_Movimento As String) As String Implements IMovimentoDao.fugConsulta_SQL_Tipo_Registro
        Throw New NotImplementedException()
    End Function

    Public Function ObterMaiorDataMovimentoFundamentoLegal(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterMaiorDataMovimentoFundamentoLegal
        Throw New NotImplementedException()
    End Function

    Public Function ObterDadosMovimentoPorEmpenho(parcdUnidadeGestora As Short, pardtAnoEmissaoEmpenho As Short, parnrEmpenho As String, parIdEmpenho As Short, parDataBaseMovto As DAODatabase) As List(Of Movimento) Implements IMovimentoDao.ObterDadosMovimentoPorEmpenho
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' The unit, movement-type and history lists are plain strings here and are never parsed. The
    ''' result matches ObterListaMovimentosEstornarFundamentoLegal.
    ''' </summary>
    Public Function ObterListaMovimentos(parListaUnidadesGestoras As String, parListaTipoMovimento As String, parListaHistoricoSistema As String, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentos
        Dim movimentos As New List(Of Movimento) From {
            New Movimento(0, 12, 10, 15, 9),
            New Movimento(1, 10, 3, 4, 10)
        }

        Return movimentos
    End Function

    Public Function ObterListaMovimentos(parSQLWhere As String, parDataBaseMvto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentos
        Throw New NotImplementedException()
    End Function

    Public Function ObterSaldoLiquidacao(parCodigoUnidadeGestora As Short, parNrSequenciaLiquidacao As Integer, parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer, parAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As DAODatabase) As Decimal Implements IMovimentoDao.ObterSaldoLiquidacao
        Throw New NotImplementedException()
    End Function

    Public Function ObterSQLMovimentos(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parSubEmpenho As Integer, parNrliquidacao As Integer, parNrEstorno As Integer, Optional parUfPrefeitura As String = "", Optional parCriterioMovimento As String = "", Optional parIdEmpenho As Integer = Nothing) As String Implements IMovimentoDao.ObterSQLMovimentos
        Throw New NotImplementedException()
    End Function

    Public Function ExisteMovimento(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parSubEmpenho As Integer, parNrliquidacao As Integer, parNrEstorno As Integer, parDatabaseMovto As DAODatabase, Optional parUfPrefeitura As String = "", Optional parCriterioMovimento As String = "", Optional parIdEmpenho As Integer = Nothing) As Boolean Implements IMovimentoDao.ExisteMovimento
        Throw New NotImplementedException()
    End Function

    Public Function ObterSQLMovimentoAnulacaoSubEmpenho(parPrefixo As String, parExercicio As String, parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubempenho As Integer, parCDTipoMovimento As Integer) As String Implements IMovimentoDao.ObterSQLMovimentoAnulacaoSubEmpenho
        Throw New NotImplementedException()
    End Function

    Public Function ObterSQLMovimentoSequencia(parCdUg As Integer, parNrSequencia As Integer) As String Implements IMovimentoDao.ObterSQLMovimentoSequencia
        Throw New NotImplementedException()
    End Function
End Class
