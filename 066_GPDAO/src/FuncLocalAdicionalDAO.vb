' Keeps rows of the func_local_adicional table up to date through BaseDAO's generic read, insert,
' update and delete calls, and records each change as a HistFuncLocalAdicionalDTO in a list held
' by the instance. The save and delete methods add to that list; callers read it with
' ObterDadosLog and empty it with LimparDados. Entries build up across calls on the same instance
' until it is cleared.
Imports VBLibrary
Imports GP.Dominio
Imports GP.Dominio.Enums

Public Class FuncLocalAdicionalDAO
    Inherits BaseDAO
    Dim nmTabela As String = "func_local_adicional"

    Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Shared by every save and delete method; it only grows until LimparDados empties it.
    ''' </summary>
    Private listObterDadosLog As New List(Of HistFuncLocalAdicionalDTO)

    ''' <summary>
    ''' Returns the field itself rather than a copy, so later saves or a LimparDados call change the
    ''' list the caller holds.
    ''' </summary>
    Function ObterDadosLog() As List(Of HistFuncLocalAdicionalDTO)
        Return listObterDadosLog
    End Function

    Sub LimparDados()
        listObterDadosLog.Clear()
    End Sub

    Public Function BuscarTodos() As IEnumerable(Of FuncLocalAdicionalModel)
        ' The single array element carries the whole comma-separated column list.
        Dim lstCampos As String() = {"id,cdlocal,cdmatricula,sqcontrato"}
        Return MyBase.ObterTodos(Of FuncLocalAdicionalModel)(nmTabela, lstCampos, "").ToList
    End Function

    Sub Salvar(lstDados As IEnumerable(Of FuncLocalAdicionalModel))
        For Each funcLocal In lstDados
            Salvar(funcLocal)
        Next
    End Sub

    Public Sub Salvar(funcLocAdicinal As FuncLocalAdicionalModel)
        ' Reads the stored row by Id. A Nothing result means the row is new, which sends the call
        ' to the insert branch.
        Dim funcExistente = ObterValorCampos(Of FuncLocalAdicionalModel)(funcLocAdicinal, nmTabela,
        {"Id,CdMatricula,SqContrato,CdLocal"},
        {"Id"})

        Dim objLog As New HistFuncLocalAdicionalDTO

        If funcExistente Is Nothing Then
            MyBase.Incluir(Of FuncLocalAdicionalModel)(funcLocAdicinal, nmTabela)
            objLog.Opercao = TipoOperacaoBD.Inserir
            objLog.Novo = funcLocAdicinal
            listObterDadosLog.Add(objLog)
        Else
            ' The update always runs, but a log entry is added only when CdLocal changed; changes
            ' to other columns leave no history.
            MyBase.Alterar(Of FuncLocalAdicionalModel)(funcLocAdicinal, nmTabela)
            If funcLocAdicinal.CdLocal <> funcExistente.CdLocal Then
                objLog.Opercao = TipoOperacaoBD.Atualizar
                objLog.Novo = funcLocAdicinal
                objLog.Antigo = funcExistente
                listObterDadosLog.Add(objLog)
            End If
        End If
    End Sub

    Public Sub DeletarTodos(cdMatricula As Integer, sqContrato As Integer)
        ' Loads the whole table and filters in memory so that each row can be logged before the
        ' single DELETE removes it.
        Dim lista As IEnumerable(Of FuncLocalAdicionalModel) = BuscarTodos().Where(Function(p) p.CdMatricula = cdMatricula AndAlso p.SqContrato = sqContrato)

        'Adiciona log de exclusão
        For Each item In lista
            Dim obj As New HistFuncLocalAdicionalDTO
            obj.Opercao = TipoOperacaoBD.Excluir
            obj.Excluido = item
            listObterDadosLog.Add(obj)
        Next

        ' One statement removes every row for the employee/contract pair. The log entries were
        ' added first, so they stay in the list even if this call throws.
        Dim sqlDelete As String = $"DELETE FROM func_local_adicional WHERE CdMatricula = {cdMatricula} AND SqContrato = {sqContrato}"
        Me.Excluir(sqlDelete)
    End Sub

    Public Sub Deletar(lstDados As IEnumerable(Of FuncLocalAdicionalModel))
        For Each funcLocal In lstDados
            Deletar(funcLocal)
        Next
    End Sub

    Public Sub Deletar(funcLocAdicinal As FuncLocalAdicionalModel)

        Dim objLog As New HistFuncLocalAdicionalDTO
        ' The entry is logged before the delete call, so it remains in the list even when the
        ' delete throws.
        objLog.Opercao = TipoOperacaoBD.Excluir
        objLog.Excluido = funcLocAdicinal
        listObterDadosLog.Add(objLog)

        MyBase.Excluir(Of FuncLocalAdicionalModel)(funcLocAdicinal, nmTabela)
    End Sub
End Class
