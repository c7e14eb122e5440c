' Wraps FundoRecebedorDAO for callers. It also maps a management unit's mass-segregation option to
' the receiving-fund value used for the current account.
Option Explicit On

Imports GARMETIX.Financeira.Dominio

Public Class FundoRecebedorSRV

    ''' <summary>
    ''' The Short code becomes the single-item IN list of CarregaValores. The ID of the loaded row
    ''' comes back as a String, or Nothing when the load fails.
    ''' </summary>
    Public Function ObterID(parCodigo As Short) As String
        Dim cont As SULibrary.clsContainer
        If New FundoRecebedorDAO().CarregaValores(parCodigo, cont) Then
            ObterID = cont.FieldByName("ID").AsInteger
        End If
        cont = Nothing
    End Function

    Public Function CarregaValores(ByRef parDados As SULibrary.clsContainer) As Boolean
        Dim fundoDAO As New FundoRecebedorDAO
        Return fundoDAO.CarregaValores("", parDados)
    End Function

    Public Function CarregaValoresCodigo(parCodigo As Short, ByRef parDados As SULibrary.clsContainer) As Boolean
        Dim fundoDAO As New FundoRecebedorDAO
        Return fundoDAO.CarregaValores(parCodigo, parDados)
    End Function

    ''' <summary>
    ''' Returns the unit's idSegregacaoMassa. When the unit cannot be read, it returns the enum's
    ''' zero value.
    ''' </summary>
    Private Function funRetornaSegregacaoMassasUG(ByVal parCdUnidadeGestora As Short) As enuSegregacaoMassas

        Dim objUnidadeGestora As New clsUnidadeGestora
        Dim dtoUnidadeGestora As New UnidadeGestoraDTO
        Dim strMsg As String = ""

        If objUnidadeGestora.ObterUnidadeGestora(parCdUnidadeGestora, dtoUnidadeGestora, strMsg) Then
            funRetornaSegregacaoMassasUG = dtoUnidadeGestora.idSegregacaoMassa
        End If

    End Function

    Public Function ObterValorContaCorrente(parCdUnidadeGestora As Short) As Integer
        Dim parSegregacaoMassas = funRetornaSegregacaoMassasUG(parCdUnidadeGestora)

        'Conferindo versão (até 2016 usa o código da segregação de massas como identificador)
        If glbExercicio < 2017 Then
            Return parSegregacaoMassas
        End If

        Dim parIDFundoDeRecebimento As Short

        If parSegregacaoMassas = enuSegregacaoMassas.enuSegregacaoMassas_Nao_Optante Or
            parSegregacaoMassas = enuSegregacaoMassas.enuSegregacaoMassas_Taxa_Administracao Then
            parIDFundoDeRecebimento = 1
        ElseIf parSegregacaoMassas = enuSegregacaoMassas.enuSegregacaoMassas_Plano_Previdenciario Then
            parIDFundoDeRecebimento = 2
        ElseIf parSegregacaoMassas = enuSegregacaoMassas.enuSegregacaoMassas_Plano_Financeiro Then
            parIDFundoDeRecebimento = 3
        End If

        Return parIDFundoDeRecebimento

    End Function

End Class
