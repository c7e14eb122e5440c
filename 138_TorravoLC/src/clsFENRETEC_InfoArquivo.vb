' Carries the parameters that drive file generation: a base class holds the process identifiers
' and the user, and subclasses add the keys each kind of file needs (contract or amendment,
' notice, measurement, bidding occurrence, participant, publicity, works status). The copy
' constructor on the base lets participant and publicity info start from an existing base instance
' before setting their own fields.
Imports [AS].Comum

Public Class clsFENRETEC_InfoArquivo
    Inherits clsPC_InfoArquivoBase 
    
    Property CodigoRegistro       	As String
	Property CodigoUsuario		  	As Int32
	Property IdProcesso				As Int32
	Property AnoNumeroProcesso	  	As String
    
    Sub New ()
    End Sub
    
    ''' <summary>
    ''' Copies only the four properties declared here. Anything inherited from clsPC_InfoArquivoBase
    ''' is not copied by this constructor, so a new field added here must also be copied here to be
    ''' carried over.
    ''' </summary>
    Sub New (ByVal infoArquivo As clsFENRETEC_InfoArquivo)
    	CodigoRegistro	  = infoArquivo.CodigoRegistro
    	CodigoUsuario	  = infoArquivo.CodigoUsuario
    	IdProcesso		  = infoArquivo.IdProcesso
    	AnoNumeroProcesso = infoArquivo.AnoNumeroProcesso
    End Sub
    
	
End Class


Public Class clsFENRETEC_InfoArquivoContratoAditivo
	Inherits clsFENRETEC_InfoArquivo
	
	Property IdContrato				As Int32
	Property IdTermoAditivo			As Int32
	Property DescricaoContratoAditivo  As String
    ''' <summary>
    ''' Nullable, so a missing organ publication id (Nothing) can be told apart from an id of zero.
    ''' </summary>
    Property IdPublicacaoOrgao		As Int32?	
    
    Sub New ()
    End Sub
    
End Class
 
 

Public Class clsFENRETEC_InfoArquivoEdital
    Inherits clsFENRETEC_InfoArquivo

	Property TipoModalidade As enuTipoModalidade	
	Property IsConcessao As Boolean	
	Property IsMaiorDescontoTabela As Boolean
	
	Sub New ()
	End Sub
		
End Class


''' <summary>
''' Inherits the contract and amendment ids and adds the measurement record.
''' </summary>
Public Class clsFENRETEC_InfoArquivoMedicaoContrato
	Inherits clsFENRETEC_InfoArquivoContratoAditivo
	
	Property IdMedicaoManutencaoContrato	As Int32
	
	Sub New ()
	End Sub
	
End Class

Public Class clsFENRETEC_InfoArquivoOcorrenciaLicitacao
	Inherits clsFENRETEC_InfoArquivo
	
	Property TipoOcorrencia			As clsESfingeEnumerator.enuTipoOcorrencia
	Property SequenciaPublciacao	As Int16
	Property CodigoSuspensao		As Int32
	
	
	Sub New ()
	End Sub
	
	
	
End Class

Public Class clsFENRETEC_InfoArquivoParticipante
	Inherits clsFENRETEC_InfoArquivo
    
    ''' <summary>
    ''' This class has no parameterless constructor, so it must be built from an existing
    ''' clsFENRETEC_InfoArquivo.
    ''' </summary>
    Sub New (ByVal infoArquivo As clsFENRETEC_InfoArquivo)
		MyBase.New(infoArquivo)
    End Sub
    
	''' <summary>
	''' The consortium query puts this Int64 supplier code directly into its WHERE clause.
	''' </summary>
	Property CodigoFornecedor			As Int64
	Property CodigoCNPJEmpresaLider	    As String 
	Property ProcessoIsConcessao		As Boolean
	Property ProcessoIsDescontoTabela	As Boolean
	Property ProcessoInLancePorLote		As Boolean
	''' <summary>
	''' The consortium repository compares this with PARTICIPANTE_ISOLADO to decide whether
	''' consortium members are queried at all.
	''' </summary>
	Property TipoParticipacao			As clsESfingeEnumerator.enuTab35TipoPartProcesso
	
		
End Class

Public Class clsFENRETEC_InfoArquivoPublicidade
	Inherits clsFENRETEC_InfoArquivo
	
	Private _IdLigacao 					As Int32
	Private _TipoPublicacao				As enuTipoPublicacao
	Private _NomeFuncionalidadePublicacao 	As String
    Private _IdPublicacaoOrgao			As Int32?
    
    Sub New (ByVal infoArquivo As clsFENRETEC_InfoArquivo)
		MyBase.New(infoArquivo)
    End Sub
    
	Sub New ()
	End Sub
	
	Public Property IdLigacao 					As Int32
		Get
			Return _IdLigacao
		End Get
		Set(value As Int32)
			_IdLigacao = value
		End Set
	End Property
	
	Public Property TipoPublicacao As enuTipoPublicacao

		Get
			Return _TipoPublicacao
		End Get
		Set(value As enuTipoPublicacao)
			_TipoPublicacao = value
		End Set
	End Property

	Public Property NomeFuncionalidadePublicacao 	As String
		Get
			Return _NomeFuncionalidadePublicacao
		End Get
		Set(value As String)
			_NomeFuncionalidadePublicacao = value
		End Set
	End Property
	
	Public Property IdPublicacaoOrgao			As Int32?
		Get
			Return _IdPublicacaoOrgao
		End Get
		Set(value As Int32?)
			_IdPublicacaoOrgao = value
		End Set
	End Property
End Class

Public Class clsFENRETEC_InfoArquivoSituacaoObraServicoEngenharia 
	Inherits clsFENRETEC_InfoArquivo
	
	Property DataSituacaoObraServicoEngenharia	As DateTime
	Property NomeTabelaTemporariaSituacao				As String
	
	Sub New ()
		
	End Sub
	
	
	
End Class
