' Each check builds a clseSocialRubrica, gets from it the item's incidence code for its own tax
' out of parIncMovida, and passes that code with the caller's accepted codes to
' funIncidenciaAceita. The warning naming the item appears only when no accepted code matches. An
' exception shows the translated error instead of the warning, and the result is then False,
' because the function is never given True on that path.
Imports VBLibrary
Imports SULibrary.modSULIB

''' <summary>
''' The other tax incidence checks funValidaIncidencia calls beside funValidaINSS (income tax, FGTS
''' and union contribution), in its shape: True when the item's incidence is one of cdCampoOk,
''' otherwise the user is warned and False comes back.
''' </summary>
Partial Public Class clrIncidenciaCalculo

	Private Function funValidaIRRF(ByVal parIncMovida As Int16, ByVal parNmVerba As String, ByVal ParamArray cdCampoOk() As Object) As Boolean
		Dim locClseSocialRubrica As clseSocialRubrica = New clseSocialRubrica
		Try
			' cdCampoOk reaches funIncidenciaAceita as the array that ParamArray built. A call
			' that gives no codes therefore always fails the check.
			funValidaIRRF = funIncidenciaAceita(locClseSocialRubrica.IncidenciaTributariaIRRF(parIncMovida), cdCampoOk)
			If Not funValidaIRRF Then
				supSMsgBox("A Verba " & parNmVerba & " gera conflito com a Incidência Tributária de IRRF.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
			End If
		Catch excecao As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
		End Try
	End Function

	Private Function funValidaFGTS(ByVal parIncMovida As Int16, ByVal parNmVerba As String, ByVal ParamArray cdCampoOk() As Object) As Boolean
		Dim locClseSocialRubrica As clseSocialRubrica = New clseSocialRubrica
		Try
			funValidaFGTS = funIncidenciaAceita(locClseSocialRubrica.IncidenciaTributariaFGTS(parIncMovida), cdCampoOk)
			If Not funValidaFGTS Then
				supSMsgBox("A Verba " & parNmVerba & " gera conflito com a Incidência Tributária de FGTS.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
			End If
		Catch excecao As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
		End Try
	End Function

	Private Function funValidaSIND(ByVal parIncMovida As Int16, ByVal parNmVerba As String, ByVal ParamArray cdCampoOk() As Object) As Boolean
		Dim locClseSocialRubrica As clseSocialRubrica = New clseSocialRubrica
		Try
			funValidaSIND = funIncidenciaAceita(locClseSocialRubrica.IncidenciaTributariaSindical(parIncMovida), cdCampoOk)
			If Not funValidaSIND Then
				supSMsgBox("A Verba " & parNmVerba & " gera conflito com a Incidência Tributária de Contribuição Sindical.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
			End If
		Catch excecao As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
		End Try
	End Function

	''' <summary>
	''' Object is compared with Short by late binding, so a code matches whatever numeric type it
	''' was boxed as. With cdCampoOk {0, 11} and an incidence of 11, the second element matches and
	''' True comes back. An empty array gives False.
	''' </summary>
	Private Function funIncidenciaAceita(ByVal parTributacao As Short, ByVal cdCampoOk() As Object) As Boolean
		For Each locCodigo As Object In cdCampoOk
			If locCodigo = parTributacao Then Return True
		Next
		Return False
	End Function

End Class
