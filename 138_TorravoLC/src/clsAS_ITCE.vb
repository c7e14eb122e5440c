' Declares a TCE file generator. Properties carry the unit, date range, folders, field separator,
' CNPJ and layout. ValidaParametros checks these values, GeraArquivo produces the output named by
' NomeArquivo, and DadosTCE exposes the data as a container.
Imports SULibrary
Imports VBLibrary

<VB6Annotation(UseClassSuffix:=True)>
Public Interface clsAS_ITCE

    ReadOnly Property NomeArquivo As String

    ReadOnly Property DadosTCE() As clsContainer
    Property IdUG As String
    Property DtInicialGeracao As DateTime
    Property DtFinalGeracao As DateTime
    Property NmDirArquivosGeracao As String
    Property NmDirDocumentosGeracao As String
    Property GerarProcessosDeDispensa As Boolean
    Property SeparadorDeCampo() As String
    Property nrCNPJUG() As String
    Property LayoutTCE As clsAS_LayoutTCE

    Sub GeraArquivo()

    Function ValidaParametros() As Boolean

    ''' <summary>
    ''' These take a field or method by its name. The optional ByRef parameter lets the called
    ''' method pass a value back.
    ''' </summary>
    Sub AtribuiValor(ByVal parNomeCampo As String, ByVal parValor As Object)
    Sub ChamaMetodo(ByVal parNomeMetodo As String, Optional ByRef parParametro As Object = Nothing)

End Interface
