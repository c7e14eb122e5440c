' Carries a Filial's registration, address, phone, e-mail, bank and FGTS account data, plus
' indicator codes and counters, as plain auto-properties with no validation or behavior. Several
' identifiers are typed Decimal while others are String, so callers must handle formatting per
' field.
Namespace GP.Dominio

Public Class FilialModel
 Public Property CdFilial As Integer
 Public Property NmFilial As String
 Public Property NaFilial As String
 ''' <summary>
 ''' Stored as Decimal, so leading zeros are not preserved and any fixed-width formatting is up to
 ''' the caller.
 ''' </summary>
 Public Property NrInscricao As Decimal
 Public Property DsComplemento As String
 Public Property NrEndereco As Decimal
 Public Property NrFone As String
 Public Property NrContaFGTS As String
 Public Property NrInscricaoEstadual As String
 Public Property InAtividadeRural As String
 Public Property Email As String
 Public Property NrFoneFax As String
 Public Property CdLogradouro As Integer
 Public Property NrSegmento As Integer
 Public Property NrBancoContaCorrente As Integer
 Public Property NrAgenciaContaCorrente As Integer
 Public Property NrContaCorrente As String
 Public Property NrBancoContaFGTS As Integer
 Public Property NrAgenciaContaFGTS As Integer
 Public Property NrFichaRegistro As Integer
 Public Property InCentralizaRecFGTS As String
 Public Property cdIndicadorMedia As Integer
 Public Property CdMunicipio As Decimal
 Public Property cdPais As Integer
 Public Property cdUF As Integer
 Public Property nrCaixaPostal As Decimal
 Public Property cdIndicadorSalario As Integer
 Public Property nrMesDataBaseReajuste As Integer
 Public Property nrFichaRegistroInicial As Decimal
 Public Property regPt As Integer
 Public Property contApr As Integer
 Public Property nrProcJudAprendiz As Integer
 Public Property contEntEd As Integer
 Public Property contPCD As Integer
 Public Property nrProcJudPCD As Integer
 ''' <summary>
 ''' A non-nullable DateTime, so an unset value reads as DateTime.MinValue rather than Nothing.
 ''' </summary>
 Public Property DT_DESATIVACAO As DateTime
End Class

End Namespace
