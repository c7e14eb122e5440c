''' <summary>
''' Holds one change record and the five kinds of changed items that go with it: actions, documents,
''' physical targets of actions, programs and publications, each typed as one of the classes below.
''' Each list starts empty rather than Nothing, so callers can add to it without creating it first.
''' Every scalar value is a String. Nothing here derives the quantidadeRegistros properties from the
''' list counts or checks them against those counts.
''' </summary>
Public Class AlteracaoPlanoPluriAnualDTOJson
	Public Property alteracoesAcao As New List(Of AlteracaoAcaoPlanoPluriAnualJson)
	Public Property alteracoesDocumentos As New List(Of AlteracaoDocumentoPlanoPluriAnualJson)
	Public Property alteracoesMetaFisicaAcao As New List(Of AlteracaoMetaFisicaAcaoPlanoPluriAnualJson)
	Public Property alteracoesProgramas As New List(Of AlteracaoProgramaPlanoPluriAnualJson)
	Public Property alteracoesPublicidades As New List(Of AlteracaoPublicidadePlanoPluriAnualJson)
	Public Property anoInicioPPA As String
	Public Property descricaoEmenta As String
	Public Property numeroTextoJuridico As String
	Public Property quantidadeRegistrosAlteracaoAcao As String
	Public Property quantidadeRegistrosAlteracaoDocumentos As String
	Public Property quantidadeRegistrosAlteracaoMetaFisicaAcao As String
	Public Property quantidadeRegistrosAlteracaoPrograma As String
	Public Property quantidadeRegistrosAlteracaoPublicidades As String
End Class


''' <summary>
''' One item of alteracoesAcao. valorGlobalAcao is held as text and never parsed here, so any number
''' format passes through unchanged.
''' </summary>
Public Class AlteracaoAcaoPlanoPluriAnualJson
	Public Property codigoAcao As String
	Public Property codigoPrograma As String
	Public Property descricaoAcao As String
	Public Property funcao As String
	Public Property subFuncao As String
	Public Property tipoAcao As String
	Public Property tipoAtualizacao As String
	Public Property valorGlobalAcao As String
End Class


Public Class AlteracaoDocumentoPlanoPluriAnualJson
	Public Property arquivo As String
	Public Property nomeArquivo As String
End Class


''' <summary>
''' One item of alteracoesMetaFisicaAcao. codigoAcao and tipoAcao repeat fields of the action item,
''' but nothing here links this item to an entry of alteracoesAcao.
''' </summary>
Public Class AlteracaoMetaFisicaAcaoPlanoPluriAnualJson
	Public Property codigoAcao As String
	Public Property descricaoUnidadeMedida As String
	Public Property quantidadeUnidadeMedida As String
	Public Property tipoAcao As String
	Public Property tipoAtualizacao As String
End Class


Public Class AlteracaoProgramaPlanoPluriAnualJson
	Public Property codigoPrograma As String
	Public Property descricaoObjetivo As String
	Public Property descricaoPrograma As String
	Public Property indicativoFonteFinanciamentoFiscal As String
	Public Property indicativoFonteFinanciamentoSeguridadeSocial As String
	Public Property tipoAtualizacao As String
	Public Property valorGlobalPrograma As String
End Class


''' <summary>
''' One item of alteracoesPublicidades. dataPublicacao and urlPublicidade are strings with no
''' validation, so any date or URL format is accepted.
''' </summary>
Public Class AlteracaoPublicidadePlanoPluriAnualJson
	Public Property dataPublicacao As String
	Public Property nomeVeiculoComunicacao As String
	Public Property numeroSequencial As String
	Public Property tipoMeioComunicacao As String
	Public Property urlPublicidade As String
End Class
