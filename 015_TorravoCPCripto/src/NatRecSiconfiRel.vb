' Describes, through ICriptoIntegridade, how rows of NATUREZA_RECEITA_RELACIONAMENTO are
' protected: which columns are encrypted, which column keys a row, where the hash and the
' encrypted copy are stored, and which stored procedure runs the integrity check. The caller must
' call Inicializar first, passing a field dictionary and a database name. Inicializar then
' registers typed handlers for the three date columns in that dictionary. Most other members
' return fixed values. PossuiTabelaDeBackup is the exception: it reads
' ParametrosSistema.FormaContabilizacao on every call, so its answer follows the current system
' setting.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

<ProgId("CPCripto.NatRecSiconfiRel")> _
<VB6Object("CPCripto.NatRecSiconfiRel")> _
Public Class NatRecSiconfiRel
    Implements ICriptoIntegridade ' Implementa a interface do nosso componente

#Region "Variáveis Globais do Módulo"
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ' Variaveis Globais do Modulo
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  Dim glfCamposCriptografadosPorNome As VB6Dictionary
#End Region

  ''' <summary>
  ''' Starts empty and changes only through Inicializar or the NomeDoBancoDedaDostraduzidoDoEnum
  ''' setter.
  ''' </summary>
  Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

  ''' <summary>
  ''' Registers a type handler for each date column, stored under the upper-cased column name so the
  ''' key matches the spelling used in CamposCriptografados. For example, "DATA_INICIO_VIGENCIA"
  ''' appears both here and in that list.
  ''' </summary>
  Private Sub InicializarCamposConfiguraveis()
    Try
      Dim loc_CampoTipoDate As ICriptoCampoTipo

      loc_CampoTipoDate = New CampoTipoDate
      loc_CampoTipoDate.Inicializa(UCase("DATA_INICIO_VIGENCIA"))
      glfCamposCriptografadosPorNome.Item(UCase("DATA_INICIO_VIGENCIA")) = loc_CampoTipoDate

      loc_CampoTipoDate = New CampoTipoDate
      loc_CampoTipoDate.Inicializa(UCase("DATA_FINAL_VIGENCIA"))
      glfCamposCriptografadosPorNome.Item(UCase("DATA_FINAL_VIGENCIA")) = loc_CampoTipoDate

      ' DATA_ALTERACAO gets CampoTipoDateTime, while the two validity dates above get
      ' CampoTipoDate.
      loc_CampoTipoDate = New CampoTipoDateTime
      loc_CampoTipoDate.Inicializa(UCase("DATA_ALTERACAO"))
      glfCamposCriptografadosPorNome.Item(UCase("DATA_ALTERACAO")) = loc_CampoTipoDate
    Catch loc_Excecao As Exception
      ' Any failure, such as writing to a dictionary that Inicializar never assigned, is re-raised
      ' with the same number and description, and this method becomes the error source.
      Err.Raise(Err.Number, "NatRecSiconfiRel.InicializarCamposConfiguraveis", Err.Description)
    End Try
  End Sub

#Region "Interface ICriptoIntegridade"

  ''' <summary>
  ''' Both fields must be stored before InicializarCamposConfiguraveis runs, because that method
  ''' writes into glfCamposCriptografadosPorNome and would fail on Nothing.
  ''' </summary>
  Private Sub ICriptoIntegridade_Inicializar(ByVal parCamposPadrao As VBLibrary.VB6Dictionary, ByVal parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
    glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
    glfCamposCriptografadosPorNome = parCamposPadrao
    InicializarCamposConfiguraveis()
  End Sub

  Private Property ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
    Get
      Return glfNomeDoBancoDedadosAtravezDoEnum
    End Get
    Set(value As String)
      glfNomeDoBancoDedadosAtravezDoEnum = value
    End Set
  End Property

  Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
    Get
      Return 6
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
    Get
      Return "NATUREZA_RECEITA_RELACIONAMENTO"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
    Get
      Return "NATUREZA_RECEITA_RELACIONAMENTO_BACKUP"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
    Get
      Return "FC_IntegridadeNaturezaReceitaRelacionamento"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
    Get
      Return "ID"
    End Get
  End Property

  ''' <summary>
  ''' The list is already upper case, so each date column here matches its dictionary key directly.
  ''' ID is also the key column, so it is both the row identifier and encrypted data.
  ''' </summary>
  Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
    Get
      Return "ID,ID_NATUREZA,ID_NATUREZA_RECEITA_TORRAVO,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA,DATA_ALTERACAO,CD_USUARIO,BASE_ORIGEM,CHAVE"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
    Get
      Return "DSHASH"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
    Get
      Return "dsXML"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
    Get
      Return glfCamposCriptografadosPorNome
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
    Get
      Return "ID"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
    Get
      Return ""
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Evaluated on each read: it is False when FormaContabilizacao equals enuTipoBaseDados.Siconfi
  ''' and True for any other value.
  ''' </summary>
  Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
    Get
      Return ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.Siconfi
    End Get
  End Property

#End Region

End Class
