' Data class derived from DominioBase. UId carries both the PrimaryKey and UId markers.
' CdMatricula, SqContrato and DtInicio are each marked UniqueKey. DescricaoLocalCedencia and
' ExisteAfastamentoCedencia are marked NotPersist. Two properties are typed by enums from Enums.
Namespace GP.Dominio
	Public Class HistoricoCedenciaModel
		Inherits DominioBase
		<PrimaryKey>
		<UId>
		Public Property UId As System.Guid
		<UniqueKey>
		Public Property CdMatricula As Integer
		<UniqueKey>
		Public Property SqContrato As Integer
		<UniqueKey>
		Public Property DtInicio As Date
		Public Property DtFim As Date
		Public Property CdLocalOrigem As Integer
		Public Property CdLocalCedencia As Integer
		<NotPersist>
		Public Property DescricaoLocalCedencia As String
		Public Property CdEntidade As Integer
		''' <summary>
		''' Unless assigned, both enum properties hold the underlying value 0.
		''' </summary>
		Public Property InCedido As Enums.MovimentoCedenciaTipo
		Public Property InPagamento As Enums.MovimentoCedenciaTipoOnus
		Public Property CdMatriculaEntidade As Integer
		Public Property SqContratoEntidade As Integer
		Public Property CdAfastamento As Integer
		Public Property DsObservacao As String
		Public Property Cd_Matricula_eSocial As String
		Public Property Dt_Admissao_eSocial As Date
		Public Property Cd_Categoria_eSocial As Integer
		<NotPersist>
		Public Property ExisteAfastamentoCedencia As Boolean
	End Class
End Namespace
