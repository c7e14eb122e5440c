' Configures ICriptoIntegridade for PLANO_CONTA. Rows are keyed and required by ID, and ID,
' CODIGO, ID_PLANO_CONTA_NIVEL and CHAVE are encrypted. The hash goes in DSHASH, the encrypted
' copy goes in dsXML of PLANO_CONTA_BACKUP, and FC_IntegridadePlanoConta performs the check.
' Inicializar stores the database name and the caller's dictionary, then runs
' InicializarCamposConfiguraveis, which adds nothing here, so the dictionary is used exactly as
' received. Whether a backup table exists depends on ParametrosSistema.FormaContabilizacao at the
' moment the flag is read.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

<ProgId("CPCripto.PlanoContaSiconfi")> _
<VB6Object("CPCripto.PlanoContaSiconfi")> _
Public Class PlanoContaSiconfi
    Implements ICriptoIntegridade ' Implementa a interface do nosso componente

#Region "Variáveis Globais do Módulo"
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ' Variaveis Globais do Modulo
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  Dim glfCamposCriptografadosPorNome As VB6Dictionary
#End Region

  ''' <summary>
  ''' Starts empty, then is set by Inicializar or the setter below.
  ''' </summary>
  Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

  ''' <summary>
  ''' Registers no typed handlers, so every column relies on whatever entries the caller's
  ''' dictionary already holds.
  ''' </summary>
  Private Sub InicializarCamposConfiguraveis()

  End Sub

#Region "Interface ICriptoIntegridade"

  ''' <summary>
  ''' The call to InicializarCamposConfiguraveis is kept for the same Inicializar sequence as the
  ''' other implementations, even though it changes nothing in this class.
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
      Return "PLANO_CONTA"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
    Get
      Return "PLANO_CONTA_BACKUP"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
    Get
      Return "FC_IntegridadePlanoConta"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
    Get
      Return "ID"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
    Get
      ' ID is both the key in CamposChave and the first encrypted column.
      Return "ID,CODIGO,ID_PLANO_CONTA_NIVEL,CHAVE"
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
  ''' Recomputed on every read: False when FormaContabilizacao equals enuTipoBaseDados.Siconfi, True
  ''' otherwise.
  ''' </summary>
  Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
    Get
      Return ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.Siconfi
    End Get
  End Property

#End Region

End Class
