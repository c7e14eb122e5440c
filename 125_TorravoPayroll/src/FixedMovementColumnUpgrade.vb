''' <summary>
''' Adds a varchar(8) DsComplemento column to MovimentoFixo and its history table, each only when
''' AuditaBaseDados reports stError for it.
''' </summary>
Public Class FixedMovementColumnUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

        AjustaTabelaMovimentoFixo()

    End Sub

    ''' <summary>
    ''' Calls subTrataErro and returns False as soon as an ALTER fails, so the history table is not
    ''' checked after a first failure; AtualizarBaseEmpresa ignores the result.
    ''' </summary>
    Private Function AjustaTabelaMovimentoFixo() As Boolean

        If AuditaBaseDados("GP", "MovimentoFixo", "DsComplemento", "A", 8) = enStatus.stError Then
            If Not supExecutaSQL(" ALTER TABLE MovimentoFixo add DsComplemento varchar(8)  not null DEFAULT '' ", 0, glbDatabaseEmpresaODBC) Then Call subTrataErro() : Return False
        End If

        If AuditaBaseDados("GP", "MovimentoFixo_Historico", "DsComplemento", "A", 8) = enStatus.stError Then
            If Not supExecutaSQL(" ALTER TABLE MovimentoFixo_historico add DsComplemento varchar(8)  not null DEFAULT '' ", 0, glbDatabaseEmpresaODBC) Then Call subTrataErro() : Return False
        End If

        Return True

    End Function

End Class
