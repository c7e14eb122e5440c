''' <summary>
''' Exposes the unidade gestora lookups to screens: an F2 picker, loading with validation, a
''' comparison against the TCE code and four-digit formatting. The loaders call
''' clsUnidadeGestoraRepository and then ValidaUnidadeGestora. That method calls LancaMsgInterrupcao
''' when the unit is missing, when it is consolidated (9990 or above) and consolidated units are not
''' allowed, or when the user lacks permission. CarregaUnidadeGestoraSC also looks up the TCE code
''' and calls LancaMsgInterrupcao when that code is 0.
''' </summary>
Public Class clsUnidadeGestoraService

    ''' <summary>
    ''' cdUnidadeGestora is written only when the user picks a row. Otherwise the function returns
    ''' False and leaves the argument unchanged.
    ''' </summary>
    Shared Function ConsultaF2(dtAno As Short, ByRef cdUnidadeGestora As Short, Optional retornaUGsConsolidadas As Boolean = False) As Boolean

        Dim objConsultaF2 As New Global.[AS].Comum.clsConsultaF2
        With objConsultaF2
            .TituloConsulta = "Unidade Gestora"
            .SQL = clsUnidadeGestoraRepository.MontaSQLConsulta(dtAno, retornaUGsConsolidadas)
            ' The returned column holds the padded text, so a pick such as '0012' is converted to
            ' 12 when it is assigned at the selection below.
            .Retorno = "cdUnidadeGestora"
            .AdicionaCampoLista("cdUnidadeGestora", "Código", 7)
            .AdicionaCampoLista("dsUnidadeGestora", "Unidade Gestora", 40)
            .ExecutaConsulta(Global.[AS].Comum.clsConsultaF2.enuTipoConsultaF2.Sql)
            If String.IsNullOrEmpty(.ItemSelect) Then
                ConsultaF2 = False
            Else
                cdUnidadeGestora = .ItemSelect
                ConsultaF2 = True
            End If
        End With

    End Function

    Public Shared Function CarregaUnidadeGestoraSC(dtAno As Short, cdUnidadeGestora As Short, Optional retornaUGsConsolidadas As Boolean = False) As clsUnidadeGestoraRepository.clsUnidadeGestoraSC

        Dim unidadeGestora = clsUnidadeGestoraRepository.CarregaUnidadeGestora(dtAno, cdUnidadeGestora)
        ' Validation runs before unidadeGestora.Codigo is read for the TCE lookup.
        ValidaUnidadeGestora(unidadeGestora, retornaUGsConsolidadas)

        Dim unidadeGestoraSC = New clsUnidadeGestoraRepository.clsUnidadeGestoraSC With {
            .UnidadeGestora = unidadeGestora,
            .CodigoUgTCE = clsUnidadeGestoraRepository.RetornaCodigoUG_FENRETEC(unidadeGestora.Codigo)
        }

        If unidadeGestoraSC.CodigoUgTCE = 0 Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Unidade Gestora do TCE não cadastrada.")
        End If

        Return unidadeGestoraSC

    End Function

    Private Shared Sub ValidaUnidadeGestora(unidadeGestora As clsUnidadeGestoraRepository.clsUnidadeGestora, retornaUGsConsolidadas As Boolean)

        If unidadeGestora Is Nothing Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Unidade Gestora não cadastrada.")
        End If

        ' The 9990 threshold matches the filter in MontaSQLConsulta, so typed codes and picked
        ' codes follow the same rule.
        If (Not retornaUGsConsolidadas) And (unidadeGestora.Codigo >= 9990) Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Não é permitido informar uma Unidade Gestora consolidada.")
        End If

        If Not unidadeGestora.PossuiPermissao Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao(String.Format("Este usuário não tem permissão de acesso à Unidade Gestora {0} - {1}.", unidadeGestora.Codigo, unidadeGestora.Descricao))
        End If

    End Sub

    ''' <summary>
    ''' Compares the TCE code stored for the unit with the one given in a filter. The message shows
    ''' the stored code first and the filter value second.
    ''' </summary>
    Public Shared Sub ValidaUnidadeGestoraVersusUnidadeGestoraFENRETEC(codigo As Short, codigoTCE As Integer)

        Dim UG_TCE = clsUnidadeGestoraRepository.RetornaCodigoUG_FENRETEC(codigo)
        If UG_TCE <> codigoTCE Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao(
                String.Format("Código Unidade Gestora do TCE informada ({0}) é diferente do código da Unidade Gestora do TCE informada no filtro ({1}).",
                              UG_TCE, codigoTCE))
        End If
    End Sub

    Public Shared Function CarregaUnidadeGestora(dtAno As Short, cdUnidadeGestora As Short, Optional retornaUGsConsolidadas As Boolean = False) As clsUnidadeGestoraRepository.clsUnidadeGestora

        Dim unidadeGestora = clsUnidadeGestoraRepository.CarregaUnidadeGestora(dtAno, cdUnidadeGestora)
        ValidaUnidadeGestora(unidadeGestora, retornaUGsConsolidadas)

        Return unidadeGestora

    End Function

    Public Shared Function FormatarUnidadeGestora(unidadeGestora As Short) As String
        ' Pads to four digits to match the SQL formatting, so 7 becomes "0007".
        Return unidadeGestora.ToString("D4")
    End Function

End Class
