' Describes one annual budget law as a tree of plain string properties. The root
' LOALeiOrcamentariaAnualDTOJson holds header text plus seven child lists, one for each record
' kind, from hearings to publications. Every list is created empty on construction, so callers can
' Add without a null check. Each list has a matching quantidadeRegistros string that the class
' never computes, so whoever fills a list must also set its count. If the root is written with
' Json.NET, which is imported here, the public property names become the JSON keys.
Imports System.Collections.Generic
Imports Newtonsoft.Json

Public Class LOALeiOrcamentariaAnualDTOJson

    ''' <summary>
    ''' Only unidadesOrcamentarias is created here because its declaration has no New initializer,
    ''' unlike the other six lists. Dropping this line would leave it Nothing and make Add throw.
    ''' </summary>
    Public Sub New()
        unidadesOrcamentarias = New List(Of UnidadesOrcamentariaLOAJson)
    End Sub

    Public Property anoOrcamento As String
    Public Property dataDevolucaoLegislativo As String
    Public Property dataEnvioLegislativo As String
    Public Property descricaoEmenta As String

    Public Property audiencias As New List(Of AudienciasLOAJson)
    Public Property unidadesOrcamentarias As List(Of UnidadesOrcamentariaLOAJson)

    Public Property documentos As New List(Of DocumentoLOAJson)

    Public Property fontesRecursos As New List(Of FontesRecursoLOAJson)

    Public Property numeroTextoJuridico As String
    Public Property numeroProtocoloLegislativo As String

    Public Property previsaoReceitas As New List(Of PrevisaReceitaJson)
    Public Property projetosAtividades As New List(Of ProjetosAtividadeLOAJson)
    Public Property publicidades As New List(Of PublicidadeLOAJson)

    ''' <summary>
    ''' Counts are text and are not derived from the lists. With two items in audiencias, the caller
    ''' must set quantidadeRegistrosAudiencia to "2" itself, because nothing here reads the list
    ''' length.
    ''' </summary>
    Public Property quantidadeRegistrosAudiencia As String
    Public Property quantidadeRegistrosUnidadeOrcamentaria As String
    Public Property quantidadeRegistrosPrevisaoReceita As String
    Public Property quantidadeRegistrosProjetoAtividade As String
    Public Property quantidadeRegistrosFonteRecursos As String
    Public Property quantidadeRegistrosDocumentos As String
    Public Property quantidadeRegistrosPublicidades As String
End Class

Public Class AudienciasLOAJson

    Public Property dataAudiencia As String
    Public Property dataPrimeiraConvocacao As String
    Public Property localAudiencia As String
    Public Property nomeVeiculoComunicacao As String
    Public Property tipoAudiencia As String
    Public Property tipoMeioComunicacao As String

End Class

Public Class DocumentoLOAJson

    Public Property arquivo As String
    Public Property nomeArquivo As String

End Class

''' <summary>
''' Each row points to other records by codigoUnidadeOrcamentaria and numeroProjetoAtividade, the
''' same names used in UnidadesOrcamentariaLOAJson and ProjetosAtividadeLOAJson. The class does not
''' check that the referenced entries exist.
''' </summary>
Public Class FontesRecursoLOAJson

    Public Property anoOrcamento As String
    Public Property categoriaEconomica As String
    Public Property codigoUnidadeOrcamentaria As String
    Public Property elemento As String
    Public Property especificacaoDestinacaoRecursos As String
    Public Property grupoDestinacaoRecursos As String
    Public Property grupoNaturezaDespesa As String
    Public Property idUso As String
    Public Property modalidadeAplicacao As String
    Public Property numeroProjetoAtividade As String
    Public Property tipoAcao As String
    Public Property tipoDotacao As String
    Public Property valorOrcado As String

End Class

Public Class PrevisaReceitaJson

    Public Property codigoEspecificacaoReceita As String
    Public Property codigoUnidadeOrcamentaria As String
    Public Property especificacaoDestinacaoRecursos As String
    Public Property grupoDestinacaoRecursos As String
    Public Property idUso As String
    Public Property tipoDeducaoReceita As String
    Public Property valorOrcado As String

End Class

Public Class ProjetosAtividadeLOAJson

    Public Property descricaoObjetivoProjetoAtividade As String
    Public Property descricaoProjetoAtividade As String
    Public Property funcao As String
    Public Property numeroProjetoAtividade As String
    Public Property subFuncao As String
    Public Property tipoAcao As String

End Class

Public Class PublicidadeLOAJson

    Public Property dataPublicacao As String
    Public Property nomeVeiculoComunicacao As String
    Public Property numeroSequencial As String
    Public Property tipoMeioComunicacao As String
    Public Property urlPublicidade As String

End Class
Public Class UnidadesOrcamentariaLOAJson


    Public Property codigoUnidadeGestora As String
    Public Property codigoUnidadeOrcamentaria As String
    Public Property descricaoUnidadeOrcamentaria As String

End Class
