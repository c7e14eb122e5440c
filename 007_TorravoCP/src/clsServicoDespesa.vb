' Gives a unit-scoped front end to clsDespesaDAO: Inicializar stores the unit code, and each
' Obter* method creates a fresh collection and has the DAO fill it for that unit and a link type
' code string. ObterListaDespesas turns a collection into a comma-separated code list, and the
' SIOPE and desdobrada checks pass straight through to clsDespesaDAO or clsDespesa.
Imports SULibrary.CetilInfra
Public Class clsServicoDespesa

    ''' <summary>
    ''' Stays 0, the Short default, until Inicializar runs, so the Obter* methods should be called
    ''' after it.
    ''' </summary>
    Private glfUnidadeGestora As Short

    Public Sub New()

    End Sub

    Public Function Inicializar(parUnidadeGestora As Short) As Boolean
        On Error GoTo TratarErro

        glfUnidadeGestora = parUnidadeGestora

        Return True

TratarErro:
        Return False
    End Function


    Public Function ObterListaDespesas(parListaDespesas As IColecao) As String
        ' Starting from "-1" means an empty collection still yields "-1", never an empty string;
        ' codes 5 and 7 give "-1, 5, 7".
        Dim lista As String = "-1"

        For Each despesa As clsDespesa In parListaDespesas
            lista = lista & ", " & despesa.cdDespesa
        Next

        Return lista
    End Function

    Public Function ObterDespesasVinculadasAsReceitasDeImpostos25Porc() As IColecao
        Dim despesaDAO As New clsDespesaDAO()
        
        Dim listaDespesas As IColecao = New Colecao()
        despesaDAO.ObterDespesasPorTipoDeVinculoEducacao(glfUnidadeGestora, "1", listaDespesas)
        
        Return listaDespesas
    End Function
    Public Function ObterDespesasVinculadasAsReceitasDeImpostosExceto25Porc() As IColecao
        Dim despesaDAO As New clsDespesaDAO

        Dim listaDespesas As IColecao = New Colecao
        despesaDAO.ObterDespesasPorTipoDeVinculoEducacao(glfUnidadeGestora, "2", listaDespesas)


        Return listaDespesas
    End Function

    Public Function ObterDespesasComRecursosAdicionais100Porc() As IColecao
        Dim despesaDAO As New clsDespesaDAO

        Dim listaDespesas As IColecao = New Colecao
        despesaDAO.ObterDespesasPorTipoDeVinculoEducacao(glfUnidadeGestora, "3", listaDespesas)


        Return listaDespesas
    End Function

    Public Function ObterGastosComEducacaoFUNDEB() As IColecao
        Dim despesaDAO As New clsDespesaDAO

        Dim listaDespesas As IColecao = New Colecao
        despesaDAO.ObterDespesasPorTipoDeVinculoEducacao(glfUnidadeGestora, "4", listaDespesas)


        Return listaDespesas
    End Function

    Public Function ObterDespesasComEducacao() As IColecao

        Dim despesaDAO As New clsDespesaDAO

        Dim listaDespesas As IColecao = New Colecao
        ' Passes the codes 1, 2 and 3 in one string, the same three codes the methods above send
        ' one at a time.
        despesaDAO.ObterDespesasPorTipoDeVinculoEducacao(glfUnidadeGestora, "1,2,3", listaDespesas)


        Return listaDespesas
    End Function

    ''' <summary>
    ''' parCdDespesa has no declared type and is converted with CInt, so a value that is not numeric
    ''' raises an error here.
    ''' </summary>
    Public Function funExisteDespesaDesdobradaRelacionadaEducacao(parCdDespesa) As Boolean
        Dim despesa As New clsDespesa
        If despesa.funExisteDespesaDesdobradaRelacionadaEducacao(CInt(parCdDespesa)) Then Return True
        Return False
    End Function
    Public Function funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaDespesa As Integer, parCodigoUnidadeGestora As Short) As Boolean
        Dim despesaDAO As New clsDespesaDAO
        Return despesaDAO.funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaDespesa, parCodigoUnidadeGestora)
    End Function

    Public Function funAtualizaRelacionamentoSIOPE(parIDNaturezaDespesa As Integer, parIDNaturezaDespesaAnterior As Integer, parCodigoUnidadeGestora As Short) As Boolean
        Dim despesaDAO As New clsDespesaDAO
        Return despesaDAO.funAtualizaRelacionamentoSIOPE(parIDNaturezaDespesa, parIDNaturezaDespesaAnterior, parCodigoUnidadeGestora)
    End Function

End Class
