Imports SULibrary
Imports [AS].Comum

Partial Public Class clsValidacao

    ''' <summary>
    ''' The integrity check of one system: each table added for it (AdicionaTabela) that still holds
    ''' dependent rows (PossuiRegistro) adds its message to parScript and fails the check; one that
    ''' lists its rows asks the caller to show them (parMostraRegistros). Asked to, the systems
    ''' integrated with it (AF, CM, LC, PP, SP, when set) are checked the same way, without going on
    ''' to theirs. True when nothing refers to the record.
    ''' </summary>
    Private Function ValidacaoRecursivaPorSistema(ByVal parSistema As clsSistema, ByRef parScript As String, ByVal parValidarSistemasIntegrados As Boolean, ByRef parMostraRegistros As Boolean) As Boolean
        Dim valido As Boolean = True
        If parSistema Is Nothing Then Return True

        cTabelas.MoveFirst()
        While Not cTabelas.EOF
            If cTabelas.FieldByName("SISTEMA").AsInteger = parSistema.Sistema Then
                If PossuiRegistro(parSistema, cTabelas.FieldByName("TABELA").AsString, cTabelas.FieldByName("WHERE").AsString,
                                  cTabelas.FieldByName("SELECT").AsString, cTabelas.FieldByName("MOSTRAREGISTROS").AsBoolean) Then
                    parScript = parScript & If(parScript <> "", vbNewLine, "") & cTabelas.FieldByName("TEXTOMENSAGEM").AsString
                    If cTabelas.FieldByName("MOSTRAREGISTROS").AsBoolean Then parMostraRegistros = True
                    valido = False
                End If
            End If
            cTabelas.MoveNext()
        End While

        If parValidarSistemasIntegrados Then
            For Each integrado As clsSistema In {parSistema.IntegracaoAF, parSistema.IntegracaoCM, parSistema.IntegracaoLC, parSistema.IntegracaoPP, parSistema.IntegracaoSP}
                If integrado IsNot Nothing AndAlso Not ValidacaoRecursivaPorSistema(integrado, parScript, False, parMostraRegistros) Then valido = False
            Next
        End If

        Return valido
    End Function

End Class
