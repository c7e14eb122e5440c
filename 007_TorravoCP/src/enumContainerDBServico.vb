''' <summary>
''' Insert is 0, so an unset operation variable reads as enuInsert.
''' </summary>
Public Enum enumContainerDBServico
    enuInsert = 0
    enuUpdate = 1
    enuSelect = 2
    enuSelectNoLock = 3
    enuValidate = 4
    enuDelete = 5
    enuUpdateInsert = 6
    enuSomenteInsert = 7
    ' No service given: fugReplicaAlteracaoCadastroUsuario takes it as insert-only.
    enuNULL = -1
    ' Other names callers give these members
    Insert = enuInsert
    Update = enuUpdate
    Delete = enuDelete
End Enum
