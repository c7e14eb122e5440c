' Data class derived from DominioBase whose properties are tagged with marker attributes.
' CdMatricula and SqContrato are both marked PrimaryKey, and UId carries the UId marker. Four
' string properties are paired with a ValueOnSave function. Each function returns a single space
' when its string is Nothing, empty or whitespace, and otherwise returns the value unchanged.
' Nothing in this class calls those functions.
Namespace GP.Dominio
	Public Class HistoricoAfastamentoModel
		Inherits DominioBase

		<UId>
		Public Property UId As Guid
		<PrimaryKey>
		Public Property CdMatricula As Integer
		<PrimaryKey>
		Public Property SqContrato As Integer
		Public Property DtInicioAfastamento As Date
		Public Property CdCID As String
		''' <summary>
		''' DtGravacao is the only property here marked DiffIgnore.
		''' </summary>
		<DiffIgnore>
		Public Property DtGravacao As DateTime
		Public Property DtFimAfastamento As Date
		Public Property CdMotivoAfastamento As Integer
		Public Property DsObservacao As String
		''' <summary>
		''' The three Boolean properties InParticipaSefip, InAfastConcomitante and InGerouBeneficio
		''' carry the NegativeTrue marker.
		''' </summary>
		<NegativeTrue>
		Public Property InParticipaSefip As Boolean
		Public Property CdEspecieBeneficioINSS As Integer
		Public Property NrBeneficioINSS As Decimal
		Public Property DsObservacoes As String
		Public Property TpAcidTransito As Integer
		Public Property NmEmit As String
		''' <summary>
		''' For example, NmEmit = Nothing or "   " yields " ", and "ABC" yields "ABC". The property
		''' itself is not modified.
		''' </summary>
		Public Function ValueOnSaveNmEmit() As String
			Return If(String.IsNullOrWhiteSpace(NmEmit), " ", NmEmit)
		End Function
		Public Property IdeOC As Integer
		Public Property NrOC As String
		Public Function ValueOnSaveNrOC() As String
			Return If(String.IsNullOrWhiteSpace(NrOC), " ", NrOC)
		End Function
		Public Property UFOC As String
		Public Function ValueOnSaveUFOC() As String
			Return If(String.IsNullOrWhiteSpace(UFOC), " ", UFOC)
		End Function
		Public Property InfOnusRemun As Integer
		<NegativeTrue>
		Public Property InAfastConcomitante As Boolean
		Public Property NrProcJudBeneficio As String
		Public Function ValueOnSaveNrProcJudBeneficio() As String
			Return If(String.IsNullOrWhiteSpace(NrProcJudBeneficio), " ", NrProcJudBeneficio)
		End Function
		Public Property TpProcessoJudBeneficio As Integer
		Public Property CodMotAfasteSocialAnt As Integer
		<NegativeTrue>
		Public Property InGerouBeneficio As Boolean
		''' <summary>
		''' Left unset, this Guid stays Guid.Empty.
		''' </summary>
		Public Property UIdAfastamentoInterrupcaoFerias As System.Guid
		Public Property AfastamentoParaInterrupcaoFerias As Boolean
		Public Property IndRemunCargo As String
		Public Property CnpjMandElet As String
	End Class
End Namespace
