' Declares two contracts. ICriptoIntegridade describes one table: its backup table, key and
' encrypted field lists, hash and XML columns, stored procedure name and an extra SQL condition.
' ICriptoCampoTipo formats one named field for SQL, for a container, or with an alias. The table
' classes keep the field dictionary received in Inicializar and register ICriptoCampoTipo
' instances in it.
Option Strict Off
Option Explicit On
Imports VBLibrary
<VBLibrary.VB6ObjectAttribute("CPCripto.ICriptoIntegridade")>
Public Interface ICriptoIntegridade

	Sub Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String)


	Property NomeDoBancoDedaDostraduzidoDoEnum As String


	ReadOnly Property BancoTabelaOriginalEnum As Short


	ReadOnly Property TabelaOriginal As String


	ReadOnly Property TabelaBackup As String


	ReadOnly Property CamposChave As String


	ReadOnly Property CamposCriptografados As String


	ReadOnly Property CamposCriptografadosDicionarioPorNome As VB6Dictionary


	ReadOnly Property CampoNaTabelaOriginalComHash As String


	ReadOnly Property CampoNoBabkupComDadosCriptografados As String


	ReadOnly Property CampoChaveObrigatorio As String

	ReadOnly Property NomeStoredProcedureIntegridade As String

	ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String


	ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean


	ReadOnly Property PossuiTabelaDeBackup As Boolean

End Interface

<VBLibrary.VB6ObjectAttribute("CPCripto.ICriptoCampoTipo")>
Public Interface ICriptoCampoTipo


	''' <summary>
	''' In the table classes, each instance gets this call with the uppercased field name before it
	''' is stored in the field dictionary.
	''' </summary>
	Sub Inicializa(parNomeCampo As String)


	Function ObterCampoFormatadoParaSQL() As String


	Function ObterCampoFormatadoParaContainer(parContainer As SULibrary.clsContainer) As String


	Function ObterCampoParaSQLComAlias() As String

End Interface
