' Tells the integrity component how to protect the Parametros table. It names NrSerie as the key,
' the release columns to encrypt, dsHash for the hash, dsXML in PARAMETROS_BACKUP for the
' encrypted copy, and FC_IntegridadeRelease as the checking procedure. Inicializar must be called
' first: it stores the database name and the caller's field dictionary, then adds a date handler
' for dtAtualizacaoRelease. Every other member returns a constant, so backup and integrity
' checking are always on here.
Imports System.Runtime.InteropServices
Imports VBLibrary

<ProgId("CPCripto.Parametros")> _
<VB6Object("CPCripto.Parametros")> _
Public Class Parametros
    Implements ICriptoIntegridade ' Implementa a interface do nosso componente

#Region "Variáveis Globais do Módulo"
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ' Variaveis Globais do Modulo
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  Dim glfCamposCriptografadosPorNome As VB6Dictionary
#End Region

  ''' <summary>
  ''' Changed only by Inicializar or by the property setter below.
  ''' </summary>
  Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

#Region "Interface ICriptoIntegridade"

  ''' <summary>
  ''' The dictionary must be assigned before InicializarCamposConfiguraveis, which writes into it.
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

  ''' <summary>
  ''' UCase("dtAtualizacaoRelease") yields "DTATUALIZACAORELEASE", the same text that
  ''' CamposCriptografados produces for its third entry, so the lookup by name finds this handler.
  ''' There is no Try block here, so an error reaches the caller of Inicializar unchanged.
  ''' </summary>
  Private Sub InicializarCamposConfiguraveis()
    Dim loc_CampoTipoDate As ICriptoCampoTipo

    loc_CampoTipoDate = New CampoTipoDate
    loc_CampoTipoDate.Inicializa(UCase("dtAtualizacaoRelease"))
    glfCamposCriptografadosPorNome.Item(UCase("dtAtualizacaoRelease")) = loc_CampoTipoDate
  End Sub

  Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
    Get
      'Atribuir o Banco de Dados Torravo
      Return 1
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
    Get
      'Atribuir o Tabela Torravo
      'Não migrar: "Parametros"
      Return "Parametros"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
    Get
      'Atribuir o Tabela Torravo
      Return "PARAMETROS_BACKUP"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
    Get
      Return "FC_IntegridadeRelease"
    End Get
  End Property

  ''' <summary>
  ''' NrSerie is not in CamposCriptografados, so the row key stays outside the encrypted set.
  ''' </summary>
  Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
    Get
      Return "NrSerie"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
    Get
      ' UCase turns the list into "NRVERSAORELEASE,NRVERSAORELEASEDLL,DTATUALIZACAORELEASE,CHAVE",
      ' matching the upper-case dictionary keys.
      Return UCase("nrVersaoRelease,nrVersaoReleaseDLL,dtAtualizacaoRelease,Chave")
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
    Get
      Return "dsHash"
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
      Return ""
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
    Get
      Return " "
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
    Get
      Return True
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
    Get
      Return True
    End Get
  End Property

#End Region

End Class
