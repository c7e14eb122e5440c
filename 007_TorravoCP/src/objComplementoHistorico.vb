' Represents one ComplementoHistorico record as a stateful object: the caller sets
' cdUnidadeGestora and nrComplHistorico, then reads, saves or deletes, and each method writes its
' result back into the object's own properties. Reading, saving and the existence check go through
' ComplementoHistoricoServico on glbDatabaseMvtoODBC. Deletion runs SQL directly and then writes
' the audit logs itself. ExisteRegistro holds whether the last read or check found the record.
' Save and delete reset it to False. Every public method hands exceptions to
' sugRepassaMensagemExcecao and returns False in that case.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary

Public Class objComplementoHistorico
    Private _cdUnidadeGestora As Short
    Private _dsComplHistorico As String
    Private _nrComplHistorico As Integer
    Private _ExisteRegistro As Boolean


    Public Sub New()
        dsComplHistorico = ""

    End Sub

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = _cdUnidadeGestora
        End Get
        Set(ByVal Value As Short)
            _cdUnidadeGestora = Value
        End Set
    End Property

    Public Property dsComplHistorico() As String
        Get
            dsComplHistorico = _dsComplHistorico
        End Get
        Set(ByVal Value As String)
            _dsComplHistorico = Value
        End Set
    End Property

    Public Property nrComplHistorico() As Integer
        Get
            nrComplHistorico = _nrComplHistorico
        End Get
        Set(ByVal Value As Integer)
            _nrComplHistorico = Value
        End Set
    End Property

    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = _ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            _ExisteRegistro = Value
        End Set
    End Property

    ''' <summary>
    ''' Deletes the row matching both cdUnidadeGestora and nrComplHistorico, then logs the deletion.
    ''' The optional date defaults to #12/30/1899#, which is treated as "not supplied", so in that
    ''' case the log is dated with glbDtMovimento.
    ''' </summary>
    Public Function funApagaRegistro_ComplementoHistorico(Optional ByVal pardtMovimento As Date = #12/30/1899#) As Boolean
        Try

            If nrComplHistorico = 0 Then
                sugRepassaMensagemExcecao("O campo nrComplHistorico é obrigatório (funLeRegistro_ComplementoHistorico).")
            End If

            ' The key values are concatenated into the statement as plain numbers. With
            ' cdUnidadeGestora = 3 and nrComplHistorico = 15 the WHERE becomes "cdUnidadeGestora =
            ' 3 AND nrComplHistorico = 15".
            If Not supExecutaSQL("DELETE FROM ComplementoHistorico" & " WHERE " & " cdUnidadeGestora = " & cdUnidadeGestora & " AND " & " nrComplHistorico = " & nrComplHistorico & "  ", 512, glbDatabaseMvtoODBC) Then
                sugRepassaMensagemExcecao("Não foi possível excluir o complemento do histórico.")
            End If

            ' The short log entry is written on every deletion and holds only the key. It is built
            ' in glbServico, which is shared state, so its previous contents are overwritten here.
            glbServico = "Exclusão ComplementoHistorico: "
            glbServico = glbServico & " cdUnidadeGestora: " & cdUnidadeGestora

            glbServico = glbServico & " nrComplHistorico: " & nrComplHistorico

            If Not funIncluiLog(If(pardtMovimento = #12/30/1899#, glbDtMovimento, pardtMovimento), "", glbServico, "A") Then
                sugRepassaMensagemExcecao("Não foi possível incluir o log.")
            End If

            ' The full log is written only when glbUtilizaLogCompleto is set. It wraps each value
            ' in double quotes via Chr(34) and adds the description, which is still held in the
            ' object at this point.
            If glbUtilizaLogCompleto Then
                glbServico = "Exclusão ComplementoHistorico: "
                glbServico = glbServico & " cdUnidadeGestora: " & Chr(34) & cdUnidadeGestora & Chr(34)
                glbServico = glbServico & " nrComplHistorico: " & Chr(34) & nrComplHistorico & Chr(34)
                glbServico = glbServico & " dsComplHistorico: " & Chr(34) & dsComplHistorico & Chr(34)

                If Not funIncluiLogCompleto("", glbServico) Then
                    sugRepassaMensagemExcecao("Não foi possível incluir o log.")
                End If
            End If

            ' After a successful delete the object is reset so it no longer points at the removed
            ' row. The description becomes a single space, the same value a failed read leaves
            ' behind.
            ExisteRegistro = False
            cdUnidadeGestora = 0
            nrComplHistorico = 0
            dsComplHistorico = " "

            Return True
        Catch excErro As Exception
            sugRepassaMensagemExcecao(excErro)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates through the service, which receives both the movement and the PA
    ''' connections. ExisteRegistro is cleared first and is not set back to True, even on success.
    ''' </summary>
    Public Function funAtualizaRegistro_ComplementoHistorico(Optional ByVal pardtMovimento As Date = #12/30/1899#) As Boolean

        Try

            Dim objServico As New ComplementoHistoricoServico(False)
            Dim objComplemento As ComplementoHistoricoViewModel

            ExisteRegistro = False
            ' Applies the same sentinel rule as the delete: the 1899 default date is replaced by
            ' glbDtMovimento before it goes into the view model.
            If pardtMovimento = #12/30/1899# Then pardtMovimento = glbDtMovimento

            objComplemento = New ComplementoHistoricoViewModel(cdUnidadeGestora, nrComplHistorico, dsComplHistorico, pardtMovimento, glbCdUsuario, "")

            If Not objServico.AdicionarAtualizar(objComplemento, glbDatabaseMvtoODBC, glbDataBasePAODBC) Then
                Return False
            End If

            ' Copies the number back from the view model after the service call, so the caller
            ' sees any number the service assigned, for example on an insert.
            nrComplHistorico = objComplemento.nrComplHistorico

            Return True
        Catch excErro As Exception

            sugRepassaMensagemExcecao(excErro)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads dsComplHistorico for the current key. It returns True whether or not the record
    ''' exists, so callers must check ExisteRegistro. parMensagem only decides whether a missing
    ''' record also raises a message.
    ''' </summary>
    Public Function funLeRegistro_ComplementoHistorico(Optional parMensagem As Boolean = False) As Boolean
        Try
            If nrComplHistorico = 0 Then
                sugRepassaMensagemExcecao("O campo nrComplHistorico é obrigatório (funLeRegistro_ComplementoHistorico).")
            End If

            Dim servico As New ComplementoHistoricoServico(False)
            Dim viewModel As ComplementoHistoricoViewModel = servico.ObterComplemento(cdUnidadeGestora, nrComplHistorico, glbDatabaseMvtoODBC)

            If viewModel Is Nothing Then
                dsComplHistorico = " "
                ExisteRegistro = False

                If parMensagem Then sugRepassaMensagemExcecao("Complemento do Histórico não cadastrado.")
            Else
                dsComplHistorico = viewModel.dsComplHistorico
                ExisteRegistro = True
            End If

            Return True
        Catch excErro As Exception
            sugRepassaMensagemExcecao(excErro)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the service whether the key exists, caches the answer in ExisteRegistro and returns it.
    ''' The description is not loaded.
    ''' </summary>
    Private Function funExisteComplemento() As Boolean
        Dim servico As New ComplementoHistoricoServico(False)

        ExisteRegistro = servico.ExisteComplemento(cdUnidadeGestora, nrComplHistorico, glbDatabaseMvtoODBC)

        Return ExisteRegistro
    End Function

End Class
