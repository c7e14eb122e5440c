' Saves the region-neighborhood links of one projeto atividade into REGIAO_BAIRRO_PROJETOATIVIDADE
' through a clsContainerDB keyed on ID. Salvar loads the given rows, deletes every existing link
' of that projeto atividade, then writes the loaded rows, so the saved set replaces the previous
' one.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class RegiaoProjetoAtividade
    Private cDados As New clsContainerDB
    Private ProjetoAtividadeID As Integer
    Private RegiaoBairroID As Integer

    Public Function Salvar(ByVal parContainerDados As clsContainer,
                           ByVal parProjetoAtividadeID As Integer
                           ) As Boolean
        cDados.Servico = enumContainerDBServico.enuGravar
        cDados.Data.LoadFromContainer(parContainerDados, "", False)

        Excluir(parProjetoAtividadeID)

        Salvar = cDados.Executar()
    End Function

    Private Function Excluir(ByVal parProjetoAtividadeID As Integer) As Boolean

        Dim msql As String = ""

        msql = msql & "DELETE FROM REGIAO_BAIRRO_PROJETOATIVIDADE WHERE ID_PROJETOATIVIDADE = " & parProjetoAtividadeID

        Return SULibrary.modSUSQL.supExecutaSQL(msql, 0, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Binds the container to its table and key column; the constructor runs it so cDados is ready
    ''' before Salvar.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        cDados.Inicializar("REGIAO_BAIRRO_PROJETOATIVIDADE", CType(6, enuBancoFinanceira), CType(512, TipoParametro))

        cDados.CamposChave = "ID"

    End Sub

    Public Sub New()

        MyBase.New()
        Class_Initialize_VB6()

    End Sub
End Class
