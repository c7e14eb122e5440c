Imports System

''' <summary>
''' The filter of the Balanço Orçamentário (Anexo 12) as the MG accountability files and the PDF
''' report hand it to Lei4320Anexo12Servico: the unit or group, the period and how to present it.
''' </summary>
Public Class RelAnexo12MGDto

    Public Property unidadeGestora As String
    Public Property inGrupo As String
    Public Property cdUgCriacao As String
    Public Property codigoGrupoUnidadeGestora As String
    Public Property descricaoGrupoUnidadeGestora As String
    Public Property uFPrefeitura As String
    Public Property instituicao As Short
    Public Property exercicio As Int32
    Public Property prefixoPPA As String

    Public Property dataMovimento As DateTime
    Public Property dataInicial As DateTime
    Public Property dataFinal As DateTime

    Public Property formaApresentarIntra As enumAnexo12Intraorcamentarias
    Public Property modelo As enumAnexo12Modelo
    Public Property nivel As Int32
    Public Property retornaNivelNoSQL As Boolean
    Public Property milhares As Boolean
    Public Property exibirRestos As Boolean
    Public Property codigoMoeada As Int32
    Public Property cotacaoMoedaMedia As Double
    Public Property paginaInicial As Int32

    Public Property dataBaseMvtoODBC As VBLibrary.DAODatabase
    Public Property dataBaseMvto As VBLibrary.DAODatabase
    Public Property dataBase As VBLibrary.DAODatabase

    Public Property caminhoPdf As String
    Public Property caminhoExecutavel As String
    Public Property arquivoStimulsoft As String

End Class
