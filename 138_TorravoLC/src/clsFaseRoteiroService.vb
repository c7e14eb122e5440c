' Translates a process menu option into the phase of the process script it belongs to, depending
' on which procurement law governs the process. For the listed options under
' enuLeiLicitacao.L8666, the answer is either FaseInterna or FaseExterna. Under any other law, the
' same option lands in a finer-grained phase such as FasePreparatoria, Julgamento, Habilitacao,
' Recursal or Encerramento. For the four options that clsLocalMenuRepository also builds paths for
' (Publicacao, PublicacaoHomologacao, Adjudicacao, SuspensaoProcesso), the pairs here match the
' phases it passes.
Imports [AS].Comum

Public Class clsFaseRoteiroService

    Public Shared Function RetornarFaseRoteiro(leiLicitacao As enuLeiLicitacao, menuFaseProcesso As clsFasesProcessoService.enuMenuFaseProcesso) As enuFaseRoteiro
        ' Each case tests only for L8666 by equality, so every other law value takes the Else
        ' branch.
        Select Case menuFaseProcesso
            Case clsFasesProcessoService.enuMenuFaseProcesso.Publicacao
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseInterna
                Else
                    Return enuFaseRoteiro.DivulgacaoEditalLicitacao
                End If
            ' PublicacaoHomologacao and PublicacaoDeliberacaoSuperior map the same way:
            ' FaseExterna under L8666, Encerramento otherwise.
            Case clsFasesProcessoService.enuMenuFaseProcesso.PublicacaoHomologacao
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Encerramento
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.PublicacaoDeliberacaoSuperior
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Encerramento
                End If
            ' ReservaRecurso and DispensaReserva share the pair FaseInterna under L8666 and
            ' FasePreparatoria otherwise.
            Case clsFasesProcessoService.enuMenuFaseProcesso.ReservaRecurso
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseInterna
                Else
                    Return enuFaseRoteiro.FasePreparatoria
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.DispensaReserva
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseInterna
                Else
                    Return enuFaseRoteiro.FasePreparatoria
                End If
            ' EmpateFicto, ClassificacaoProposta and MapaComparativoPreco all resolve to
            ' Julgamento outside L8666. For example, MapaComparativoPreco with any non-L8666 law
            ' returns Julgamento, and with L8666 returns FaseExterna.
            Case clsFasesProcessoService.enuMenuFaseProcesso.EmpateFicto
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Julgamento
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.ClassificacaoProposta
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Julgamento
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.Adjudicacao
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Encerramento
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.HabilitacaoFornecedor
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Habilitacao
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.SuspensaoProcesso
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Recursal
                End If
            Case clsFasesProcessoService.enuMenuFaseProcesso.MapaComparativoPreco
                If leiLicitacao = enuLeiLicitacao.L8666 Then
                    Return enuFaseRoteiro.FaseExterna
                Else
                    Return enuFaseRoteiro.Julgamento
                End If
        End Select
        ' Menu options without a case, such as ComissaoLicitacao or Homologacao, fall through to
        ' here and get the enuFaseRoteiro value whose underlying number is zero, whatever the law.
        Return 0
    End Function

End Class
