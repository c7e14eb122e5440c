Partial Module SchemaUpgrades2

    ''' <summary>
    ''' Seeds the default button bar (BOTAO_IMAGEM of user 0, which Tela_CarregaFuncionalidade reads
    ''' when a user has none of his own): each button with the image of its name. BOTAO and IMAGEM are
    ''' created just before, so it links what they hold. False when the insert fails.
    ''' </summary>
    Private Function subInsereBotaoImagem() As Boolean
        Return supCreateRecordset("INSERT INTO BOTAO_IMAGEM (ID_BOTAO, ID_IMAGEM, ID_USUARIO) " &
                                  "SELECT b.ID, i.ID, 0 FROM BOTAO b JOIN IMAGEM i ON (i.NM_IMAGEM = b.NM_BOTAO)",
                                  512, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma)
    End Function

End Module
