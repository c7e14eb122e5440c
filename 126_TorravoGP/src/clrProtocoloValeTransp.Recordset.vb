Imports SULibrary
Imports VBLibrary

Partial Public Class clrProtocoloValeTransp

    ''' <summary>
    ''' The protocol's readings (protocolo.vale.transporte.vb) open their recordsets by the named
    ''' arguments bd, dbODBC, snp, plataforma and snpOptions and take 0 as success, any other value
    ''' as failure: this opens it through the framework's supCreateRecordset.
    ''' </summary>
    Private Function supCreateRecordset(ByVal parSQL As String, ByVal bd As Object, ByVal dbODBC As DAODatabase, ByRef snp As DAORecordset,
                                        ByVal plataforma As Integer, ByVal snpOptions As TipoRecordset) As Integer
        Return If(modSUSQL.supCreateRecordset(parSQL, 0, bd, dbODBC, snpOptions, plataforma, snp), 0, 1)
    End Function

    ''' <summary>The class's other calls, by position, go to the framework's own (a class member of
    ''' this name hides the module's).</summary>
    Private Function supCreateRecordset(ByVal parSQL As String, ByVal parOpcoes As Object, ByVal parBancoDAO As Object, ByVal parBanco As Object,
                                        ByVal parTipo As Object, ByVal parPlataforma As Object) As Boolean
        Return modSUSQL.supCreateRecordset(parSQL, parOpcoes, parBancoDAO, parBanco, parTipo, parPlataforma)
    End Function

    Private Function supCreateRecordset(ByVal parSQL As String, ByVal parOpcoes As Object, ByVal parBancoDAO As Object, ByVal parBanco As Object,
                                        ByVal parTipo As Object, ByVal parPlataforma As Object, ByRef parRecordset As Object) As Boolean
        Return modSUSQL.supCreateRecordset(parSQL, parOpcoes, parBancoDAO, parBanco, parTipo, parPlataforma, parRecordset)
    End Function

End Class
