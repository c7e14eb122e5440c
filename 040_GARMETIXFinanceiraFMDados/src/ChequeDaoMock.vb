Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada a tabela PPAFormularioCheque.
''' </summary>
Public Class ChequeDaoMock
    Implements IChequeDao

#Region "Métodos públicos - IChequeDao"

    ''' <summary>
    ''' Seleciona por meio do código.
    ''' </summary>
    ''' <param name="parCodigo">Código.</param>
    ''' <param name="parDatabasePPA">Database PPA.</param>
    ''' <returns>Objeto.</returns>
    Public Function Obter(parCodigo As Short, parDataBasePPA As DAODatabase) As Dominio.Cheque Implements IChequeDao.Obter

        ' Any code returns the same form, code 1 with description "Teste". A new object is
        ' built on each call, so a caller may change it without affecting later calls.
        Return New GARMETIX.Financeira.FM.Dominio.Cheque With {.cdFormularioCheque = 1, .dsFormularioCheque = "Teste"}

    End Function

    ''' <summary>
    ''' Retorna uma string SQL que permite consultar o registro relacionado a entidade informada.
    ''' </summary>
    ''' <returns>String.</returns>
    Public Function ObterSQLConsulta() As String Implements IChequeDao.ObterSQLConsulta

        ' Variável que irá receber o SQL da consulta.
        Dim lSQLConsulta As New AutoStringBuilder("")

        ' Gera o SQL do comando principal (SELECT da tabela).
        lSQLConsulta += "SELECT cdFormularioCheque, " +
                        "dsFormularioCheque "

        ' Gera a referência da tabela no comando SQL.
        lSQLConsulta += " FROM PPAFormularioCheque "

        ' Ordena a lista em ordem alfabética.
        lSQLConsulta += " ORDER BY dsFormularioCheque "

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

        ' Dispose(True) runs first; if it throws, SuppressFinalize is not reached and any
        ' finalizer a subclass declares still runs. The base overload has nothing to release.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
