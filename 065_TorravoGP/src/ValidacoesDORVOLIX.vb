' Answers whether a cargo, a cargo type or an employee reintegration already has an event sent to
' the TCE that still counts. Each shared function builds one existence query and runs it through
' funConsultaSQLEx on glbDatabaseEmpresaODBC. It returns True when the recordset has at least one
' row, and it closes the recordset in a Finally block. All four queries apply the same filter on
' DORVOLIX_EVENTOS: JaEnviado = 1, SituacaoUId = 6, Operacao other than 'E', and no other event
' whose UIdCancelar points at it. They differ only in how the events are reached.
Imports SULibrary
Imports VBLibrary

Public NotInheritable Class ValidacoesDORVOLIX

    ''' <summary>
    ''' Matches one cargo code through DORVOLIX_EVENTOCARGO. For example, cargo 15 gives True when
    ''' any one linked event passes the filter, even if its other events do not.
    ''' </summary>
    Public Shared Function CargoEnviadoComSucessoAoTce(cdCargo As Integer) As Boolean

        Dim sqlConsultaCargo As String =
        $"
SELECT TOP 1 1 
FROM CARGO C
	INNER JOIN DORVOLIX_EVENTOCARGO EVTE ON EVTE.cdCargo = C.CdCargo
	INNER JOIN DORVOLIX_EVENTOS EVT on EVT.UId = EVTE.EventoUId
WHERE C.cdCargo = {cdCargo}
  AND EVT.JaEnviado = 1
  AND EVT.SituacaoUId = 6
  AND EVT.Operacao <> 'E'
  AND NOT EXISTS(SELECT TOP 1 1 FROM DORVOLIX_EVENTOS CANCELAMENTO
                 WHERE CANCELAMENTO.UIdCancelar = EVT.UId)
"

        Dim rsCargo As DAORecordset = Nothing
        Try

            Call funConsultaSQLEx(sqlConsultaCargo, 512, glbDatabaseEmpresaODBC, rsCargo)

            ' SELECT TOP 1 1 returns at most one row, so EOF alone decides the answer: no row
            ' gives False.
            Return Not rsCargo.EOF
        Finally
            rsCargo.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Same query keyed by the cargo type (TpCargo) instead of one cargo, so a single qualifying
    ''' cargo of that type is enough.
    ''' </summary>
    Public Shared Function TipoDeCargoEnviadoComSucessoAoTce(tipoCargoGp As Integer) As Boolean

        Dim sqlConsultaCargo As String =
        $"
SELECT TOP 1 1 
FROM CARGO C
	INNER JOIN DORVOLIX_EVENTOCARGO EVTE ON EVTE.cdCargo = C.CdCargo
	INNER JOIN DORVOLIX_EVENTOS EVT on EVT.UId = EVTE.EventoUId
WHERE C.TpCargo = {tipoCargoGp}
  AND EVT.JaEnviado = 1
  AND EVT.SituacaoUId = 6
  AND EVT.Operacao <> 'E'
  AND NOT EXISTS(SELECT TOP 1 1 FROM DORVOLIX_EVENTOS CANCELAMENTO
                 WHERE CANCELAMENTO.UIdCancelar = EVT.UId)
"

        Dim rsCargo As DAORecordset = Nothing
        Try

            Call funConsultaSQLEx(sqlConsultaCargo, 512, glbDatabaseEmpresaODBC, rsCargo)

            Return Not rsCargo.EOF
        Finally
            rsCargo.FecharRecordSet()
        End Try

    End Function


    ''' <summary>
    ''' The codes are joined with commas into an IN list. Codes 2 and 5 give TpCargo IN (2,5), and
    ''' True means at least one cargo of any listed type qualifies.
    ''' </summary>
    Public Shared Function ExisteTipoDeCargoEnviadoComSucessoAoTce(codigosTiposDeCargo As IEnumerable(Of Integer)) As Boolean

        Dim sqlConsultaCargo As String =
        $"
SELECT TOP 1 1 
FROM CARGO C
	INNER JOIN DORVOLIX_EVENTOCARGO EVTE ON EVTE.cdCargo = C.CdCargo
	INNER JOIN DORVOLIX_EVENTOS EVT on EVT.UId = EVTE.EventoUId
WHERE C.TpCargo IN ({String.Join(",", codigosTiposDeCargo)})
  AND EVT.JaEnviado = 1
  AND EVT.SituacaoUId = 6
  AND EVT.Operacao <> 'E'
  AND NOT EXISTS(SELECT TOP 1 1 FROM DORVOLIX_EVENTOS CANCELAMENTO
                 WHERE CANCELAMENTO.UIdCancelar = EVT.UId)
"

        Dim rsCargo As DAORecordset = Nothing
        Try

            Call funConsultaSQLEx(sqlConsultaCargo, 512, glbDatabaseEmpresaODBC, rsCargo)

            Return Not rsCargo.EOF
        Finally
            rsCargo.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Looks for a qualifying event in DORVOLIX_EVENTOFUNCIONARIO_ATIVO for the given matricula and
    ''' contract pair, restricted to TipoMovimentoFuncionario 3. The local names are reused from the
    ''' cargo checks.
    ''' </summary>
    Public Shared Function ReintegracaoEnviadoComSucessoAoTce(matricula As Long, contrato As Integer) As Boolean

        Dim sqlConsultaCargo As String =
        $"
            SELECT TOP 1 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdmatricula = {matricula}
              AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato = {contrato}
              AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {3}
              AND EVT.JaEnviado = 1
              AND EVT.SituacaoUId = 6
              AND EVT.Operacao <> 'E'
              AND NOT EXISTS(SELECT TOP 1 1 FROM DORVOLIX_EVENTOS CANCELAMENTO
                                WHERE CANCELAMENTO.UIdCancelar = EVT.UId) "

        Dim rsCargo As DAORecordset = Nothing
        Try

            Call funConsultaSQLEx(sqlConsultaCargo, 512, glbDatabaseEmpresaODBC, rsCargo)

            Return Not rsCargo.EOF
        Finally
            rsCargo.FecharRecordSet()
        End Try

    End Function

End Class
