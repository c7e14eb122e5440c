Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada a tabela PPATipoContaTCE.
''' </summary>
Public Class TipoContaBancariaDaoMock
    Implements ITipoContaBancariaDao

#Region "Métodos públicos - ITipoContaBancariaDao"

    ''' <summary>
    ''' Retorna o objeto do tipo TipoContaBancaria de acordo como código.
    ''' </summary>
    ''' <param name="parCodigo">Codigo a ser pesquisado.</param>
    ''' <param name="parUF">UF pesquisada.</param>
    ''' <param name="parDataBasePPA">Database PPA.</param>
    ''' <returns>Tipo do código da conta bancária.</returns>
    Public Function Obter(parCodigo As Integer, parUF As String, parDataBasePPA As DAODatabase) As TipoContaBancaria Implements ITipoContaBancariaDao.Obter

        ' parCodigo and parUF are ignored, and Uf is always "SP" whatever UF is asked for.
        ' Ativo "S" matches the Ativo = 'S' condition in ObterSQLConsulta. dtVigenciaTCE is
        ' the time of the call.
        Return New TipoContaBancaria With {
            .Uf = "SP",
            .cdCodigoTCE = 1,
            .dsCodigoTCE = "Teste",
            .dtVigenciaTCE = Date.Now,
            .Ativo = "S"c
        }

    End Function

    ''' <summary>
    ''' Retorna uma string SQL que permite consultar o registro relacionado a entidade informada.
    ''' </summary>
    ''' <param name="parUF">UF da conta bancária.</param>
    ''' <returns>String.</returns>
    Public Function ObterSQLConsulta(parUF As String) As String Implements ITipoContaBancariaDao.ObterSQLConsulta

        ' Variável que irá receber o SQL da consulta.
        Dim lSQLConsulta As New AutoStringBuilder("")

        ' Gera o SQL do comando principal (SELECT da tabela).
        lSQLConsulta += "SELECT cdCodigoTCE, dsCodigoTCE, dtVigenciaTCE"

        ' Gera a referência da tabela no comando SQL.
        lSQLConsulta += " FROM PPATipoContaTCE"

        ' Doubling each single quote keeps parUF inside the SQL literal; a value S'P is
        ' written as 'S''P'. Only active types of that UF are selected.
        lSQLConsulta += " WHERE UF = '" + Replace(parUF, "'", "''") + "' And Ativo = 'S'"

        ' Ordena a lista em ordem alfabética.
        lSQLConsulta += " ORDER BY cdCodigoTCE"

        ' Retorna o SQL completo.
        Return lSQLConsulta.ToString()

    End Function

#End Region

#Region "Métodos públicos IDisposable"

    ''' <summary>
    ''' Faz o controle do processamento para liberar recursos visando desalocação de
    ''' da memória.
    ''' </summary>
    ''' <param name="disposing">Se o objeto está na pilha sendo processado.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Libera todos os recursos usados pela classe atual.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
