' Keeps the PROXIMA_NUMERACAO counters that hold the next number per table, field, fiscal year and
' management unit. ObterNumeracao reads a counter and returns -1 when none exists.
' RecalcularProximaNumeracaoTabelaCampo derives the value from the current maximum in a second
' database. It then uses ObterNumeracao to decide between InserirProximaNumeracao and
' AtualizarProximaNumeracao. The four key columns must be identical across insert, update and
' select for a counter to be found again.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports VBLibrary

Public Class ProximaNumeracaoDAO : Implements IProximaNumeracaoDAO

    ''' <summary>
    ''' Creates the counter row. Text keys are quoted through fugAjustaConsultaSQLComString, while
    ''' the year, unit and number are concatenated as plain values.
    ''' </summary>
    Public Function InserirProximaNumeracao(parProximaNumeracao As Dominio.ProximaNumeracao,
                                            parDataBase As DAODatabase) As Boolean _
                                            Implements IProximaNumeracaoDAO.InserirProximaNumeracao

        Dim strSQL As String

        strSQL = "INSERT INTO PROXIMA_NUMERACAO " _
            & "(NOME_TABELA, NOME_CAMPO, EXERCICIO, CD_PPAUNIDADEGESTORA, PROXIMO_NUMERO) " _
            & " VALUES (" _
            & "  " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeTabela) _
            & ", " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeCampo) _
            & ", " & parProximaNumeracao.Exercicio _
            & ", " & parProximaNumeracao.CodigoUnidadeGestora _
            & ", " & parProximaNumeracao.ProximoNumero _
            & "        )"

        Return supExecutaSQL(strSQL, 512, parDataBase)

    End Function

    ''' <summary>
    ''' Matches the row on all four key columns. If no row matches, the update changes nothing,
    ''' which is why Recalcular checks existence first.
    ''' </summary>
    Public Function AtualizarProximaNumeracao(parProximaNumeracao As Dominio.ProximaNumeracao,
                                              parDataBase As DAODatabase) As Boolean _
                                              Implements IProximaNumeracaoDAO.AtualizarProximaNumeracao

        Dim strSQL As String

        strSQL = "UPDATE PROXIMA_NUMERACAO " _
                    & "SET PROXIMO_NUMERO = " & parProximaNumeracao.ProximoNumero _
                 & " WHERE NOME_TABELA          = " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeTabela) _
                 & "   AND NOME_CAMPO           = " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeCampo) _
                 & "   AND EXERCICIO            = " & parProximaNumeracao.Exercicio _
                 & "   AND CD_PPAUNIDADEGESTORA = " & parProximaNumeracao.CodigoUnidadeGestora

        Return supExecutaSQL(strSQL, 512, parDataBase)

    End Function

    ''' <summary>
    ''' Returns -1 when no counter row exists, so a real counter value of -1 cannot be told apart
    ''' from a missing row.
    ''' </summary>
    Public Function ObterNumeracao(parProximaNumeracao As Dominio.ProximaNumeracao,
                                   parDataBase As DAODatabase) As Long _
                                   Implements IProximaNumeracaoDAO.ObterNumeracao

        Dim strSQL As String
        Dim dao As DAORecordset = Nothing
        Dim retorno As Long = -1

        ' When the global glbInTransacao flag is set, the SQL Server TABLOCKX hint takes an
        ' exclusive table lock. That lock keeps other sessions from reading the counter until the
        ' transaction ends.
        If glbInTransacao Then
            strSQL = "SELECT PROXIMO_NUMERO FROM PROXIMA_NUMERACAO " & " WITH (TABLOCKX) "
        Else
            strSQL = "SELECT PROXIMO_NUMERO FROM PROXIMA_NUMERACAO "
        End If

        strSQL = strSQL & " WHERE NOME_TABELA          = " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeTabela)
        strSQL = strSQL & "   AND NOME_CAMPO           = " & fugAjustaConsultaSQLComString(parProximaNumeracao.NomeCampo)
        strSQL = strSQL & "   AND CD_PPAUNIDADEGESTORA = " & parProximaNumeracao.CodigoUnidadeGestora
        strSQL = strSQL & "   AND EXERCICIO            = " & parProximaNumeracao.Exercicio

        ' On query failure, the helper gets the error message and retorno stays at -1. The
        ' recordset is closed only on the success path.
        If Not supConsultaSQL(strSQL, 512, parDataBase, dao) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível buscar a próxima numeração.")
        Else
            If Not dao.EOF Then
                retorno = CLng(dao("PROXIMO_NUMERO").Value)
            End If
            dao.Close()
        End If

        Return retorno

    End Function

    Public Function RecalcularProximaNumeracaoTabelaCampo(
                                      parProximaNumeracao As Dominio.ProximaNumeracao,
                                      parDataBase As DAODatabase, parDataBaseCadastro As DAODatabase) As Boolean _
                                      Implements IProximaNumeracaoDAO.RecalcularProximaNumeracaoTabelaCampo


        Dim strSQL As String
        Dim intDespesaSecundaria As Integer

        ' NomeCampo and NomeTabela are spliced in as raw identifiers, not quoted literals. The MAX
        ' is read from parDataBaseCadastro, not from the database holding the counters. The
        ' default of 0 makes an empty table give 1. For example, a maximum of 41 gives 42.
        strSQL = "SELECT MAX(" & parProximaNumeracao.NomeCampo & ") AS Valor FROM " & parProximaNumeracao.NomeTabela
        parProximaNumeracao.ProximoNumero = supValorSQL(strSQL, 512, parDataBaseCadastro, "Valor", 0) + 1

        ' Caso seja a numeração da tabela Despesa devemos pegar o maior número entre a Despesa e a DespesaSecundária,
        ' Isso é necessário pois ao incluir uma despesa que herda saldo há a inclusão de 2 despesas, uma que herda
        ' saldo e outra complementar que gerenciará o saldo
        If parProximaNumeracao.NomeTabela = "Despesa" Then
            strSQL = "SELECT MAX(cdDespesaSecundaria) AS Valor FROM DespesaSecundaria"
            intDespesaSecundaria = supValorSQL(strSQL, 512, parDataBaseCadastro, "Valor", 0) + 1

            ' Keeps the larger of the two candidates. For example, Despesa max 41 gives 42 and
            ' DespesaSecundaria max 57 gives 58, so 58 is stored.
            If intDespesaSecundaria > parProximaNumeracao.ProximoNumero Then
                parProximaNumeracao.ProximoNumero = intDespesaSecundaria
            End If
        End If


        ' Verifica se o campo já foi cadastrado na tabela de próxima numeração
        Return AtualizaInsereProximaNumeracao(CInt(ObterNumeracao(parProximaNumeracao, parDataBase)) < 0, parProximaNumeracao, parDataBase)
    End Function

    ''' <summary>
    ''' Chooses the insert when parInsere is True and the update otherwise, and returns that call's
    ''' success flag.
    ''' </summary>
    Private Function AtualizaInsereProximaNumeracao(parInsere As Boolean,
                                                    parProximaNumeracao As Dominio.ProximaNumeracao,
                                                    parDataBase As DAODatabase) As Boolean

        Dim retorno As Boolean

        If parInsere Then
            retorno = InserirProximaNumeracao(parProximaNumeracao, parDataBase)
        Else
            retorno = AtualizarProximaNumeracao(parProximaNumeracao, parDataBase)
        End If

        Return retorno

    End Function

    Public Sub Dispose() Implements IProximaNumeracaoDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
