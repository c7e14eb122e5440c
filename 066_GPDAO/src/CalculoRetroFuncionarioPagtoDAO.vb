' Stores and reads the payment record of a retroactive calculation in
' CALCULO_RETRO_FUNCIONARIO_PAGTO. Insert and delete go through BaseDAO's generic Excluir/Incluir
' with the table name. Reads run through supEnumeraSQL on the inherited Conexao.
Imports GP.Dominio
Imports SULibrary

Public Class CalculoRetroFuncionarioPagtoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Overloads Sub Excluir(model As CalculoRetroFuncionarioPagtoModel)
        MyBase.Excluir(Of CalculoRetroFuncionarioPagtoModel)(model, "CALCULO_RETRO_FUNCIONARIO_PAGTO")
    End Sub

    Public Overloads Function Incluir(model As CalculoRetroFuncionarioPagtoModel) As CalculoRetroFuncionarioPagtoModel
        Try
            MyBase.Incluir(Of CalculoRetroFuncionarioPagtoModel)(model, "CALCULO_RETRO_FUNCIONARIO_PAGTO")
            ' The new key is taken as the table's highest id right after the insert. So it is
            ' whatever maximum exists at that moment.
            Dim modelRetorno As CalculoRetroFuncionarioPagtoModel = supEnumeraSQL(Of CalculoRetroFuncionarioPagtoModel)("select max(id) as id from CALCULO_RETRO_FUNCIONARIO_PAGTO", 512, Me.Conexao).FirstOrDefault
            ' The caller's own model instance receives the id and is returned, so references the
            ' caller already holds see the new Id.
            model.Id = modelRetorno.Id
            Return model
        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace. This Catch adds no handling.
            Throw
        End Try

    End Function

    Public Function Obter(idCalculoRetroFuncionario As Integer) As CalculoRetroFuncionarioPagtoModel
        Try
            Dim sql As String = String.Format("
SELECT
    Id,
    IdCalculoRetroFuncionario,
    FormaPagamento,
    VerbaTotalizadoraExercicioAnterior,
    VerbaTotalizadoraExercicioAtual,
    Parcelas,
    ValorParcela
FROM CALCULO_RETRO_FUNCIONARIO_PAGTO
WHERE IdCalculoRetroFuncionario = {0}", idCalculoRetroFuncionario)
            ' Only the first matching row is returned, or Nothing when the calculation has no
            ' payment row.
            Return supEnumeraSQL(Of CalculoRetroFuncionarioPagtoModel)(sql, 512, Me.Conexao).FirstOrDefault
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
