' Applies priority rules on top of the repository. It decides whether a process uses regional
' priority and which comparison factor a supplier priority gets, and it runs two checks that ask
' or warn the user before a priority is accepted. Only the priority stored for the process and the
' supplier's municipality come from data; the other decisions are fixed in code.
Imports [AS].Comum

Public Class clsProcessoPrioridadeService

    Public Shared Function ProcessoConsideraPrioridadeRegional(idProcesso As Integer) As Boolean

        Dim prioridade As enuTipoPrioridadeRegionalMEEPP = clsProcessoPrioridadeRepository.RetornaTipoPrioridadeRegionalProcesso(idProcesso)

        ' Returns True only for PR_Sim or Sim; with Or, both comparisons are always evaluated.
        Return prioridade = enuTipoPrioridadeRegionalMEEPP.PR_Sim Or prioridade = enuTipoPrioridadeRegionalMEEPP.Sim

    End Function

    Public Shared Function RetornaValorComparacaoPorTipoprioridade(tipoPrioridade As enuTipoPrioridadeFornecedor) As Decimal

        ' NaoSeEnquadra maps to 1.05, and every other supplier priority maps to 1.1.
        If tipoPrioridade = enuTipoPrioridadeFornecedor.NaoSeEnquadra Then
            Return 1.05D
        Else
            Return 1.1D
        End If

    End Function

    Public Shared Function ValidaLocalidadeFornecedor(codigoFornecedor As Integer, tipoPrioridade As enuTipoPrioridadeFornecedor) As Boolean

        If tipoPrioridade <> enuTipoPrioridadeFornecedor.Local Then
            Return True
        End If

        Dim municipio As clsFornecedorRepository.clsMunicipioFornecedor = clsFornecedorRepository.RetornaMunicipioFornecedor(codigoFornecedor)

        If IsNothing(municipio) Then
            Return True
        End If

        Dim msgPergunta As String = String.Format("O mnicípio do fornecedor ({0}) é diferente do município da entidade ({1}).{2}", municipio.Nome, glbPrefeitura.nmMunicipio, vbCrLf) & _
                                    "Confirma a indicação deste fornecedor como 'Local'?"

        ' Only Local suppliers whose municipality code differs from glbPrefeitura.cdMunicipio
        ' trigger the question. An answer that makes PerguntaNao return True rejects the
        ' indication.
        If glbPrefeitura.cdMunicipio <> municipio.Codigo AndAlso clsMsg.PerguntaNao(msgPergunta) Then
            Return False
        End If

        Return True

    End Function

    Public Shared Function ExibirCampoPrioridade(idProcessoLicitatorio As Integer, codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean

        ' AndAlso skips the database query unless the modality is one of the four listed. The
        ' process checked is clsProcesso.PKID.
        Return (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Pregao _
            Or codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.TomadaDePrecos _
            Or codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Convite _
            Or codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia) _
            AndAlso ProcessoConsideraPrioridadeRegional(clsProcesso.PKID)

    End Function

    Public Shared Function PrioridadeEhValido(codigoPrioridade As Integer, codigoPorteEmpresa As Integer) As Boolean

        ' Porte code 1 combined with any priority code other than 1 shows the warning and fails;
        ' every other pair passes.
        If codigoPorteEmpresa = 1 AndAlso codigoPrioridade <> 1 Then
            clsMsg.Exclamacao("Prioridade por regionalidade somente pode ser informada para fornecedores indicados como ME ou EPP.")
            Return False
        End If

        Return True

    End Function

End Class
