' Locks the cargo type, its label and the cargo name once the cargo has a qualifying event in the
' TCE tables, and blocks deletion of a cargo that has been sent. Ler asks
' ValidacoesDORVOLIX.CargoEnviadoComSucessoAoTce about the loaded CdCargo and disables the three
' controls found by Init. LimparForm enables them again, and Excluir runs its own query before
' allowing the delete. Init must run before Ler and LimparForm, because both use the controls it
' looks up. Gravar and the other members return fixed values.
Imports SULibrary
Imports SUControls

Public Class clsTriggerFENRETECCargo
    Implements ITriggerTCE

    Private mskCdTipoCargo As SUMask
    Private lblCdTipoCargo As SULabel
    Private txtNmCargo As SUControls.SUMask

    Private Sub ITriggerTCE_Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        mskCdTipoCargo = parForm.Controls6("mskcdTipoCargo")
        lblCdTipoCargo = parForm.Controls6("Label1_007")
        txtNmCargo = parForm.Controls6("txtNmCargo")
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ' Returns 400 as this trigger's field height, although it adds no controls of its own.
        Return 400
    End Function

    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        ' Type, its label and name stay editable only while no event qualifies under
        ' ValidacoesDORVOLIX.
        Dim CargoEnviadoComSucessoAoTce = ValidacoesDORVOLIX.CargoEnviadoComSucessoAoTce(parParametros.FieldByName("CdCargo").AsInteger)

        mskCdTipoCargo.Enabled = Not CargoEnviadoComSucessoAoTce
        lblCdTipoCargo.Enabled = Not CargoEnviadoComSucessoAoTce

        txtNmCargo.Enabled = Not CargoEnviadoComSucessoAoTce

    End Sub

    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Return True
    End Function

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Dim CargosENviados As VBLibrary.DAORecordset = Nothing

        ' Looser than the ValidacoesDORVOLIX check: any linked event with SituacaoUId 6 counts,
        ' without the JaEnviado, operation or cancellation filters. So a cargo can be barred from
        ' deletion while Ler still leaves its fields editable.
        Dim sSql = $"select EVc.cdCargo from DORVOLIX_EVENTOCARGO EVC left join DORVOLIX_EVENTOS EV on EV.UId = EVC.EventoUId
where cdcargo = {Val(parParametros.FieldByName("CdCargo").AsString)}
and EV.SituacaoUId = 6"

        Try

            Call funConsultaSQLEx(sSql, 512, glbDatabaseEmpresaODBC, CargosENviados)

            ' Any row blocks the delete with a warning that points the user to deactivation
            ' instead.
            If Not CargosENviados.EOF Then
                supSMsgBox("O cargo já foi enviado ao TCE e não permite a exclusão somente a desativação.", 48)
                Return False
            End If

        Finally
            ' Runs in Finally, so the early Return False also closes the recordset.
            CargosENviados.FecharRecordSet()
        End Try
        Return True
    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Re-enables all three controls so a cleared form does not keep the lock left by the last
        ' cargo read.
        mskCdTipoCargo.Enabled = True
        lblCdTipoCargo.Enabled = True

        txtNmCargo.Enabled = True
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
