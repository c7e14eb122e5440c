Namespace GP.Dominio
''' <summary>
''' Base of the models that a screen edits in a list and then saves row by row. The state is not
''' stored by the properties themselves: SetarParaNaoModificado takes a hash of the persisted
''' property values (MD5HashGeneratorDominioBase) and EstadoDaEntidade compares the current values
''' with it, so plain auto-properties are tracked too.
''' </summary>
Public MustInherit Class DominioBase

    ''' <summary>
    ''' Screens name the same states under several words, so the aliases share one value.
    ''' </summary>
    Public Enum EstadoEntidade
        ''' <summary>Never marked as unmodified: the row is not known to the database yet.</summary>
        Desconhecido = 0
        Novo = Desconhecido
        Incluido = Desconhecido
        Inserido = Desconhecido
        ''' <summary>As read (or last saved), nothing changed since.</summary>
        Normal = 1
        ''' <summary>Known to the database and changed since it was marked as unmodified.</summary>
        Modificado = 2
        Alterado = Modificado
        AlteradoBancoDados = Modificado
        ''' <summary>Marked for deletion with SetarParaExcluido.</summary>
        Excluido = 3
        Deletado = Excluido
    End Enum

    ''' <summary>
    ''' Hash of the values at the last SetarParaNaoModificado; Nothing while the row is new.
    ''' </summary>
    Private _hashNaoModificado As String

    Private _excluido As Boolean

    ''' <summary>
    ''' True once SetarParaExcluido was called; only SetarParaNaoModificado(True) clears it.
    ''' </summary>
    Public ReadOnly Property Excluido As Boolean
        Get
            Return _excluido
        End Get
    End Property

    ''' <summary>
    ''' A deleted row reads Excluido whatever its values; otherwise a row never marked as
    ''' unmodified reads Novo, and a marked one reads Modificado or Normal depending on whether a
    ''' persisted property changed since.
    ''' </summary>
    Public ReadOnly Property EstadoDaEntidade As EstadoEntidade
        Get
            If _excluido Then
                Return EstadoEntidade.Excluido
            End If

            If _hashNaoModificado Is Nothing Then
                Return EstadoEntidade.Novo
            End If

            If MD5HashGeneratorDominioBase.GenerateKey(Me) <> _hashNaoModificado Then
                Return EstadoEntidade.Modificado
            End If

            Return EstadoEntidade.Normal
        End Get
    End Property

    Public Sub SetarParaExcluido()
        _excluido = True
    End Sub

    ''' <summary>
    ''' Takes the current values as the unmodified ones (after reading or saving the row). A row
    ''' marked for deletion stays deleted unless forcarEstado is True.
    ''' </summary>
    Public Sub SetarParaNaoModificado(Optional ByVal forcarEstado As Boolean = False)
        If forcarEstado Then
            _excluido = False
        End If

        _hashNaoModificado = MD5HashGeneratorDominioBase.GenerateKey(Me)
    End Sub

End Class
End Namespace
