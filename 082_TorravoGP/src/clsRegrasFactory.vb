''' <summary>
''' Maps a rule name and a diagnostic type to a clsRegra object that callers run as a validation
''' rule. A TipoDiagnostico of 2 selects the person, document, dependent and link rules, and most of
''' these come from each class's getInstance. Any other type value selects the company and table
''' maintenance rules, and each of those is built with New on every call. A name that matches no
''' branch falls back to clsRegraClass, so the function never returns Nothing. The same name can
''' give different classes depending on the type: ("EstadoCivil", 2) yields
''' clsRegraEstadoCivilPessoa.getInstance, while ("EstadoCivil", 1) yields a new
''' clsRegraEstadoCivil.
''' </summary>
Friend Class clsRegrasFactory
    Public Function GetRegra(nomeRegra As String, TipoDiagnostico As Short) As clsRegra
        ' Only the exact value 2 takes this branch. Every other Short, including 0 and negative
        ' values, goes to the maintenance rules below.
        If TipoDiagnostico = 2 Then
            If nomeRegra = "ValidaCampo" Then    'modelo
                ' Unlike the branches after it, this one creates a fresh object on each call.
                ' Settings applied to it afterwards, such as SetPermiteAdicionarLinhaRelatorio in
                ' clsRegrasUtils.ExecutaValidaCampo, therefore stay on that one object.
                Return New clsRegraValidaCampo
            ElseIf nomeRegra = "NomePessoa" Then
                ' From here on, rules come through getInstance rather than New. Whatever state
                ' these objects keep is whatever getInstance hands back, and it may be shared
                ' between callers.
                Return clsRegraNomePessoa.getInstance()
            ElseIf nomeRegra = "NomeGeral" Then
                Return clsRegraNomeGeral.getInstance
            ElseIf nomeRegra = "DataNascimentoPessoa" Then
                Return clsRegraDataNascimentoPessoa.getInstance
            ElseIf nomeRegra = "ValidaNacionalidadePessoa" Then
                Return clsRegraNacionalidadePessoa.getInstance
            ElseIf nomeRegra = "EstadoCivil" Then
                Return clsRegraEstadoCivilPessoa.getInstance
            ElseIf nomeRegra = "PosseCargo" Then
                Return clsRegraPosseCargo.getInstance
            ElseIf nomeRegra = "ValidarRG" Then
                Return clsRegraValidaRG.getInstance
            ElseIf nomeRegra = "ValidarRNE" Then
                Return clsRegraValidaRNE.getInstance
            ElseIf nomeRegra = "ValidarRNETempoResidEstrangeiro" Then
                Return clsRegraTempoResidEstrangeiro.getInstance
            ElseIf nomeRegra = "ValidarOC" Then
                Return clsRegraValidaOC.getInstance
            ElseIf nomeRegra = "ValidarCNH" Then
                Return clsRegraValidaCNH.getInstance
            ElseIf nomeRegra = "ValidarCPF" Then
                Return clsRegraValidaCPF.getInstance
            ElseIf nomeRegra = "NumeroPIS" Then
                Return clsRegraValidaPIS.getInstance
            ElseIf nomeRegra = "TelefonesPessoa" Then
                Return clsRegraTelefonesPessoa.getInstance()
            ElseIf nomeRegra = "ValidarEndereco" Then
                Return clsRegraEndereco.getInstance
            ElseIf nomeRegra = "ValidaFormacao" Then
                Return clsRegraFormacao.getInstance
            ElseIf nomeRegra = "CTPSPessoa" Then
                Return clsRegraCTPSPessoa.getInstance
            ElseIf nomeRegra = "TipoDeficienciaPessoa" Then
                Return clsRegraTipoDeficienciaPessoa.getInstance
            ElseIf nomeRegra = "EscalaDeHorario" Then
                Return clsRegraEscalaDeHorario.getInstance
            ElseIf nomeRegra = "CPFDependente" Then
                Return clsRegraCPFDependente.getInstance
            ElseIf nomeRegra = "DataNascimentoDependente" Then
                Return clsRegraDataNascDependente.getInstance
            ElseIf nomeRegra = "TipoDependente" Then
                Return clsRegraTipoDependente.getInstance
            ElseIf nomeRegra = "NomeDependente" Then
                Return clsRegraNomeDependente.getInstance
            ElseIf nomeRegra = "ValidarVinculo" Then
                Return clsRegraValidarVinculo.getInstance
            ElseIf nomeRegra = "ValidarVinculoMV" Then
                ' The name "ValidarVinculoMV" is matched in full, so this branch and the
                ' "ValidarVinculo" branch above cannot shadow each other.
                Return clsRegraValidarMulVinculos.getInstance
            ElseIf nomeRegra = "ValidarCedencia" Then
                Return clsRegraCedenciaEsocial.getInstance
            Else
                ' An unknown or misspelled name still returns a usable rule object, so a caller
                ' cannot detect a bad name by checking for Nothing.
                Return New clsRegraClass
            End If
        Else
            ' Every maintenance rule in this branch is created new on each call, so no state
            ' carries over between requests.
            If nomeRegra = "ManutencaoEmpresa" Then
                Return New clsRegraManutencaoEmpresa
            ElseIf nomeRegra = "Filial" Then
                Return New clsRegraManutencaoFilial
            ElseIf nomeRegra = "EntidadeExterna" Then
                Return New clsRegraManutencaoEntExterna
            ElseIf nomeRegra = "Sindicato" Then
                Return New clsRegraManutencaoSindicato
            ElseIf nomeRegra = "ParametrizacaoGPS" Then
                Return New clsRegraParametrizacaoGPS
            ElseIf nomeRegra = "Responsavel" Then
                Return New clsRegraResponsavel
            ElseIf nomeRegra = "FundoPrevidenciaVerba" Then
                Return New clsRegraFundoPrevidenciaVerba
            ElseIf nomeRegra = "VerbasXRubricas" Then
                Return New clsRegraVerbasXRubricas
            ElseIf nomeRegra = "CargoFuncao" Then
                Return New clsRegraCargoFuncao
            ElseIf nomeRegra = "EstadoCivil" Then
                ' This is a different class from the "EstadoCivil" rule in the type-2 branch. The
                ' type value alone decides which one the caller gets.
                Return New clsRegraEstadoCivil
            ElseIf nomeRegra = "NacionalidadeEmpregador" Then
                Return New clsRegraNacionalidadeEmpregador
            ElseIf nomeRegra = "TipoAdmissao" Then
                Return New clsRegraTipoAdmissao
            ElseIf nomeRegra = "TipoDesligamento" Then
                Return New clsRegraTipoDesligamento
            ElseIf nomeRegra = "GrauInstrucao" Then
                Return New clsRegraGrauInstrucao
            ElseIf nomeRegra = "RelacaoDependencia" Then
                Return New clsRegraRelacaoDependencia
            ElseIf nomeRegra = "CategoriaTrabalhador" Then
                Return New clsRegraCategoriaTrabalhador
            ElseIf nomeRegra = "MotivoAfastamentoVerba" Then
                Return New clsRegraMotivoAfastamentoVerba
            ElseIf nomeRegra = "ProcessoAdmJud" Then
                Return New clsRegraProcessoAdmJud
            ElseIf nomeRegra = "FormaPagamentoEntidadeExterna" Then
                Return New clsRegraFormaPagamentoEntidadeExterna
            Else
                ' This is the same fallback as the type-2 branch, so an unmatched name gives a
                ' clsRegraClass whatever the type.
                Return New clsRegraClass
            End If
        End If
    End Function
End Class
