' Plain data class with an integer Id marked Identity and PrimaryKey, plus three integer codes.
Namespace GP.Dominio
	Public Class FuncLocalAdicionalModel
		<Identity()>
		<PrimaryKey()>
		Public Property Id As Integer
		Public Property CdLocal As Integer
		Public Property CdMatricula As Integer
		Public Property SqContrato As Integer
	End Class
End Namespace
