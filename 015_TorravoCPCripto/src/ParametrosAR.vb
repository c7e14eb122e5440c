' Supplies ICriptoIntegridade settings for PARAMETROSINTEGRACAOAR. It names DTEXERCICIO as the key
' and seven upper-cased columns to encrypt, uses DSHASH and DSXML as the hash and encrypted-data
' columns, PARAMETROSINTEGRACAOAR_BACKUP as the backup table, and
' FC_INTEGRIDADE_PARAMETROSINTEGRACAOAR as the checking procedure. Inicializar stores the database
' name and the field dictionary, then registers a date-time handler for DTATUAL in that
' dictionary. The other members are constants, and both the backup and the integrity-check flags
' return True.
Imports System.Runtime.InteropServices
Imports VBLibrary

<ProgId("CPCripto.ParametrosAR")> _
<VB6Object("CPCripto.ParametrosAR")> _
Public Class ParametrosAR
    Implements ICriptoIntegridade ' Implementa a interface do nosso componente

  ''' <summary>
  ''' Dictionary handed to Inicializar, keyed by upper-case column name. It is Nothing before that
  ''' call.
  ''' </summary>
  Private glfCamposCriptografadosPorNome As VB6Dictionary
  Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


#Region "Interface ICriptoIntegridade"

  ''' <summary>
  ''' Stores the dictionary before InicializarCamposConfiguraveis writes DTATUAL into it. Reversing
  ''' the order would write into Nothing.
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
      'Atribuir o Banco de Dados Torravo
      Return 1
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
    Get

    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
    Get
      Return "DSHASH"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
    Get
      Return "DSXML"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
    Get
      ' DTEXERCICIO also appears in CamposCriptografados, so the key column is part of the
      ' encrypted data too.
      Return "DTEXERCICIO"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
    Get
      ' Only the trailing "Chave" needs UCase, becoming "CHAVE". The other names are already upper
      ' case and match dictionary keys such as "DTATUAL".
      Return UCase("IDINTEGRACAO,IDFORMACONTABILIZACAO,CDCONTARECEITACLASSIFICAR,DTEXERCICIO,DTATUAL,CDCREDOR,Chave")
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
    Get
      Return glfCamposCriptografadosPorNome
    End Get
  End Property

  ''' <summary>
  ''' DTATUAL gets CampoTipoDateTime, not CampoTipoDate. With no Try block, a failure propagates
  ''' unchanged to the caller of Inicializar.
  ''' </summary>
  Private Sub InicializarCamposConfiguraveis()
    Dim loc_CampoTipoDate As ICriptoCampoTipo

    loc_CampoTipoDate = New CampoTipoDateTime
    loc_CampoTipoDate.Inicializa(UCase("DTATUAL"))
    glfCamposCriptografadosPorNome.Item(UCase("DTATUAL")) = loc_CampoTipoDate
  End Sub

  Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
    Get
      Return "FC_INTEGRIDADE_PARAMETROSINTEGRACAOAR"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
    Get
      'Atribuir o Tabela Torravo
      Return "PARAMETROSINTEGRACAOAR_BACKUP"
    End Get
  End Property

  Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
    Get
      'Atribuir o Tabela Torravo
      Return "PARAMETROSINTEGRACAOAR"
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
