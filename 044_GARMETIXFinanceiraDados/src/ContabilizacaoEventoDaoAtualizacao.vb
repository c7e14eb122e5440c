Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

Partial Public Class ContabilizacaoEventoDao

    ''' <summary>
    ''' Grava a situação e a mensagem do evento (pelo seu ID) e devolve o próprio evento.
    ''' </summary>
    Public Function Atualizar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.Atualizar
        If Not supExecutaSQLParametros("UPDATE CONTABILIZACAO_EVENTOS SET STATUS = ?, MENSAGEM = ? WHERE ID = ?", db, CInt(obj.Status), obj.Mensagem, obj.Id) Then
            Throw New Exception("Erro ao atualizar o evento da fila de contabilização")
        End If
        Return obj
    End Function

End Class
