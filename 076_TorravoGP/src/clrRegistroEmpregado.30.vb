' Sets up parts of the employee record screen: it enables the remuneration-option combo only for
' one worker category linked to the typed employment bond, and it shows a warning label when the
' employee's salary progression is suspended.
Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador
#Region "Declarações"


#Region "Controls"
    Public WithEvents lblSuspensaoProgressaoFaixaSalarial As SUControls.ISULabel
#End Region  'Controls
#End Region


    Private Sub HabilitaComboCategoriaTrabalhadorPorVinculo()

        Dim valida As New clseSocialValida
        ' The combo is cleared on every call, so repeated calls don't stack items, and in the
        ' disabled branch it stays empty.
        cmbOptanteRemunCargo.Clear()

        If (valida.RetornaCodigoCategoriaTrabalhador(BuscaDescricao("VinculoEmpregaticio", Val(mskCdVinculoEmpregaticio.Text), "cdVinculoEmpregaticio", "cdCategoriaTrabalhador_eSocial", "")) = 304) Then
            lblOptanteRemunCargo.Enabled = True
            cmbOptanteRemunCargo.Enabled = True
            cmbOptanteRemunCargo.AddItem("Não", -1)
            cmbOptanteRemunCargo.AddItem("Sim", -1)
            ' Items are added in order, so a stored 0 selects "Não" and 1 selects "Sim".
            cmbOptanteRemunCargo.ListIndex = snpFuncionario("indRemunCargo").Value
        Else
            cmbOptanteRemunCargo.Enabled = False
        End If

    End Sub

#Region " VerificaSuspensaoProgressaoFaixaSalarial "
    Private Sub VerificaSuspensaoProgressaoFaixaSalarial()
        Dim dao As New Global.GP.DAO.FuncionarioDAO(glbDatabaseEmpresaODBC)
        ' Leading zeros are dropped: matrícula "0123" and digit "4" give "1234".
        Dim matricula As String = Val(mskCdMatricula.Text) & Val(mskCdDigito.Text)
        Dim bProgSuspensa As Boolean = dao.ProgressaoSalarialSuspensa(New Global.GP.Dominio.FuncionarioModel With {.CdMatricula = matricula, .SqContrato = Val(mskSqContrato.Text)})
        lblSuspensaoProgressaoFaixaSalarial.Visible = bProgSuspensa
    End Sub

#End Region 'VerificaSuspensaoProgressaoFaixaSalarial

End Class
