Imports [AS].Comum

Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Separates the names and values of a phase's parameters ("glbParametro|NORMAL|").
    ''' </summary>
    Private Const cSP As String = "|"

    ''' <summary>
    ''' Adds the supplier qualification entry of the external phase under the tag the modality gives
    ''' (its FE30 key), as the habilitação entry beside it: the qualification extract, not mandatory.
    ''' </summary>
    Private Sub subAdicionaMenuQualificacaoFornecedor(ByVal parRoteiro As clsListaRoteiro _
                                                    , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                    , ByVal parProcesso As clsProcessoLicitatorio _
                                                    , ByVal parMenu As String)

        Try

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                     , "Qualificação de Fornecedor" _
                                     , enuFaseRoteiro.FaseExterna, False _
                                     , "frmExtratoQualificacao" _
                                     , parMenu _
                                     , "glbParametro" & cSP & "NORMAL" & cSP, True, enuTipoExecucao.AmbienteIntegrado _
                                     , enuImagensFiltro.OpcionalDesmarcado, 3)

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub

End Module
