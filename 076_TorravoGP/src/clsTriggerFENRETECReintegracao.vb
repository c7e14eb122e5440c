Imports SULibrary
Imports VBLibrary

''' <summary>
''' The reinstatement screen's TCE-SC (FENRETEC) trigger. The events themselves come from the database
''' (HISTORICO_REINTEGRACAO's triggers write DORVOLIX_EVENTOFUNCIONARIO_ATIVO, movement kind 3); the
''' screen only asks, when a contract is read (Evento "ValidarEnvioAoTce"), whether its last
''' reinstatement was already processed by the TCE (SituacaoUId 6, not cancelled): then it can no
''' longer be changed or cancelled here. Everything else is the default trigger's.
''' </summary>
Friend Class clsTriggerFENRETECReintegracao
    Inherits TriggerTCE
    Implements ITriggerTCE

    ''' <summary>The movement kind the reinstatement's database trigger writes.</summary>
    Private Const MOVIMENTO_REINTEGRACAO As Integer = 3

    Public Shadows Function Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        If parParametros.Fields("Evento").AsString <> "ValidarEnvioAoTce" Then Return True

        Dim rs As DAORecordset = Nothing
        Dim sql As String = "SELECT TOP 1 EV.SituacaoUId, EV.UIdCancelar" &
                            "  FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO A" &
                            "       INNER JOIN DORVOLIX_EVENTOS EV ON EV.UId = A.EventoUId" &
                            " WHERE A.cdMatricula = ? AND A.sqContrato = ? AND A.TipoMovimentoFuncionario = ?" &
                            " ORDER BY EV.Data DESC"
        If Not supConsultaSQLParametros(sql, glbDatabaseEmpresaODBC, rs, parParametros.Fields("Matricula").AsInteger,
                                        parParametros.Fields("Contrato").AsInteger, MOVIMENTO_REINTEGRACAO) Then Return True
        Try
            If Not rs.EOF AndAlso Val(rs("SituacaoUId").Value & "") = 6 AndAlso IsNull(rs("UIdCancelar").Value) Then
                supSMsgBox("A reintegração já foi enviada ao TCE e não permite alteração.", vbExclamation)
                Return False
            End If
        Finally
            rs.Close()
        End Try
        Return True
    End Function

End Class
