' Holds the allowed function-code lists for each commission type: a base set, plus one set each
' for MG, SP, PR and RS. It also holds the SQL lookups over TIPO_FUNCAO_INTEGRANTE that back the
' validation message. Every query filters by the municipality's country and by the value from
' RetornaWhereUnidaFederativaRelacionamento. That value is the state code only for states that
' keep their own function table, and 0 for the rest. The lists are only tested for membership, so
' their order does not matter.
Imports [AS].Comum
Imports SULibrary
Imports System.Text

Public Class clsFuncaoIntegranteRepository
    ''' <summary>
    ''' Builds the single-column grid shown with the mismatch message, with one row per function
    ''' description found for the given codes.
    ''' </summary>
    Shared Function RetornaContainerFuncoesIntegranteComissao(fundoesIntegrante As List(Of Short)) As clsContainer

        Dim c As New clsContainer
        c.AddField("Funções", enuContainerDataType.Alfa)

        Using q = clsQuery.NewRaw("")
            q.Append("SELECT dsFuncaoIntegrante")
            q.Append("FROM TIPO_FUNCAO_INTEGRANTE")
            q.Append(String.Format("where cdPais = {0}", glbPrefeitura.cdPais))
            q.Append(String.Format("    and cduf = {0}", RetornaWhereUnidaFederativaRelacionamento))
            ' The codes are joined as text. For example, {12, 2, 9} becomes "in (12, 2, 9)".
            q.Append(String.Format("    and cdFuncaoIntegrante in ({0})", String.Join(", ", fundoesIntegrante)))

            q.Open()

            ' With no match, one placeholder row is inserted so the grid is never empty.
            If q.HasRecords Then
                q.Iterate(
                    Sub()
                        c.Insert()
                        c.FieldByName("Funções").AsString = q.Field("dsFuncaoIntegrante").AsString
                    End Sub
                )
            Else
                c.Insert()
                c.FieldByName("Funções").AsString = "Funções não identificadas"
            End If
        End Using

        Return c

    End Function

    ''' <summary>
    ''' Composes the warning text: a header line, the mismatch notice naming the commission type's
    ''' description, a blank line, and the continue question that the grid dialog answers.
    ''' </summary>
    Public Shared Function RetornaMsgFuncoesIntegrantesComissaoPermitidas(comissao As clsComissaoViewModel) As String
        Return String.Format("Atenção.{0}", vbNewLine) &
            "Existem integrantes da comissão informados com funções que divergem do tipo de comissão selecionada. " &
            String.Format("Para a {0}, a composição das funções dos integrantes deve ser de acordo com as funções indicadas.{1}{2}", clsComissaoRepository.RetornaDescricaoTipoComissao(comissao.tipoComissao), vbNewLine, vbNewLine) &
            "Deseja continuar?"
    End Function

    ''' <summary>
    ''' True when some FUNCAOINTEGRANTE row is linked through ID_TIPO_FUNCAO_INTEGRANTE to the type
    ''' row with this code, under the current country and state filter.
    ''' </summary>
    Public Shared Function ExisteFuncaoIntegranteRelacionadaTipoFuncaoIntegranteTCE(tipoFuncao As Short) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append(" SELECT F.cdFuncaoIntegrante FROM FUNCAOINTEGRANTE F")
        SQL.Append(" INNER JOIN TIPO_FUNCAO_INTEGRANTE TP ON F.ID_TIPO_FUNCAO_INTEGRANTE = TP.ID")
        SQL.Append(String.Format("                                    AND TP.cdPais = {0}    ", glbPrefeitura.cdPais))
        SQL.Append(String.Format("                                    AND TP.cdUf = {0}   ", clsFuncaoIntegranteRepository.RetornaWhereUnidaFederativaRelacionamento()))
        SQL.Append(String.Format(" WHERE TP.cdFuncaoIntegrante = {0}", tipoFuncao))

        Return clsSQL.ConsultaTemRegistros(SQL.ToString)
    End Function

    ''' <summary>
    ''' Reads the ID of the type row for this code, using the same country and state filter as the
    ''' other queries.
    ''' </summary>
    Public Shared Function RetornaIdTipoFuncaoIntegranteTCE(tipoFuncao As Short) As Integer
        Dim SQL As New StringBuilder
        SQL.Append(" SELECT ID from TIPO_FUNCAO_INTEGRANTE TP")
        SQL.Append(String.Format(" WHERE TP.cdPais = {0}    ", glbPrefeitura.cdPais))
        SQL.Append(String.Format("   AND TP.cdUf = {0}   ", clsFuncaoIntegranteRepository.RetornaWhereUnidaFederativaRelacionamento()))
        SQL.Append(String.Format(" AND   TP.cdFuncaoIntegrante = {0}", tipoFuncao))

        Return clsSQL.LerValorAsInteger(SQL.ToString)
    End Function

    ''' <summary>
    ''' Nothing converts to 0 for Short. For a state outside the list, the queries therefore match
    ''' rows with cdUf = 0. For MG, SP, PR or RS they match the municipality's cdUF.
    ''' </summary>
    Private Shared Function RetornaWhereUnidaFederativaRelacionamento() As Short

        If clsFuncaoIntegranteService.UnidadeFederativaUtilizaRelacionamentoTipoFuncaoIntegranteTCE Then
            Return glbPrefeitura.cdUF
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The factory maps the same four states to their own subclasses. A state added here but not
    ''' there would filter by its own state code while still validating with the base lists.
    ''' </summary>
    Friend Shared Function RetornaListaUnidadeFederativaUtilizaRelacionamentoTipoFuncaoIntegranteComissao() As List(Of enuUF)
        Return New List(Of enuUF) From {enuUF.RS, enuUF.SP, enuUF.MG, enuUF.PR}
    End Function

#Region "Funções Integrantes Base"
    ''' <summary>
    ''' The base codes serve states outside the four. The codes 2 and 9 appear in the
    ''' Especial/Permanente, Pregoeiro and Agente de contratação lists, so a member with either
    ''' function passes in each of those types.
    ''' </summary>
    Shared Function RetornaListaBaseFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return New List(Of Short) From {1S, 6S, 9S, 2S, 3S, 10S, 11S}
    End Function

    Shared Function RetornaListaBaseFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return New List(Of Short) From {4S, 9S, 2S, 10S, 7S}
    End Function

    Friend Shared Function RetornaListaBaseFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return New List(Of Short) From {5S}
    End Function

    Friend Shared Function RetornaListaBaseFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return New List(Of Short) From {8S}
    End Function

    Friend Shared Function RetornaListaBaseFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return New List(Of Short) From {12S, 2S, 9S}
    End Function

    ''' <summary>
    ''' This is the Agente de contratação type for the base lists, and it is also a member of the
    ''' base Agente de contratação list.
    ''' </summary>
    Friend Shared Function RetornaTipoFuncaoIntegranteBaseAgenteContratacao() As Short

        Return 12S

    End Function
#End Region

#Region "Funções Integrantes TCE MG"
    ''' <summary>
    ''' The MG Especial/Permanente, Pregoeiro, Leiloeiro and Servidor Designado lists hold the same
    ''' values as PR's. Only Agente de contratação differs: {7, 2, 8} against {2}.
    ''' </summary>
    Shared Function RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCEMG() As List(Of Short)
        Return New List(Of Short) From {3S, 4S, 2S}
    End Function

    Shared Function RetornaListaFuncoesIntegranteComissaoPregoeiroTCEMG() As List(Of Short)
        Return New List(Of Short) From {6S, 2S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoLeiloeiroTCEMG() As List(Of Short)
        Return New List(Of Short) From {1S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCEMG() As List(Of Short)
        Return New List(Of Short) From {5S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCEMG() As List(Of Short)
        Return New List(Of Short) From {7S, 2S, 8S}
    End Function

    ''' <summary>
    ''' Returned by clsFuncaoIntegranteServiceMG as its Agente de contratação type. The value 7 is
    ''' also in the MG Agente de contratação list.
    ''' </summary>
    Friend Shared Function RetornaTipoFuncaoIntegranteAgenteContratacaoTCEMG() As Short

        Return 7S

    End Function
#End Region

#Region "Funções Integrantes TCE SP"
    ''' <summary>
    ''' SP has no Agente de contratação type of its own, so its service falls back to the base 12.
    ''' </summary>
    Shared Function RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCESP() As List(Of Short)
        Return New List(Of Short) From {1S, 7S, 2S, 4S, 9S, 10S}
    End Function

    Shared Function RetornaListaFuncoesIntegranteComissaoPregoeiroTCESP() As List(Of Short)
        Return New List(Of Short) From {3S, 2S, 4S, 8S, 9S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoLeiloeiroTCESP() As List(Of Short)
        Return New List(Of Short) From {6S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCESP() As List(Of Short)
        Return New List(Of Short) From {5S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCESP() As List(Of Short)
        Return New List(Of Short) From {4S, 2S}

    End Function

#End Region

#Region "Funções Integrantes TCE PR"

    Shared Function RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCEPR() As List(Of Short)

        Return New List(Of Short) From {3S, 4S, 2S}
    End Function

    Shared Function RetornaListaFuncoesIntegranteComissaoPregoeiroTCEPR() As List(Of Short)

        Return New List(Of Short) From {6S, 2S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoLeiloeiroTCEPR() As List(Of Short)

        Return New List(Of Short) From {1S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCEPR() As List(Of Short)

        Return New List(Of Short) From {5S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCEPR() As List(Of Short)

        Return New List(Of Short) From {2S}
    End Function
#End Region

#Region "Funções Integrante TCERS"
    ''' <summary>
    ''' Under RS, code 1 is allowed both for Pregoeiro and for Agente de contratação.
    ''' </summary>
    Friend Shared Function RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCERS() As List(Of Short)

        Return New List(Of Short) From {6S, 5S, 7S}
    End Function

    Shared Function RetornaListaFuncoesIntegranteComissaoPregoeiroTCERS() As List(Of Short)

        Return New List(Of Short) From {3S, 1S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoLeiloeiroTCERS() As List(Of Short)

        Return New List(Of Short) From {4S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCERS() As List(Of Short)

        Return New List(Of Short) From {2S}
    End Function

    Friend Shared Function RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCERS() As List(Of Short)

        Return New List(Of Short) From {8S, 1S}
    End Function

    ''' <summary>
    ''' Returned by clsFuncaoIntegranteServiceRS. The value 8 also heads the RS Agente de
    ''' contratação list.
    ''' </summary>
    Friend Shared Function RetornaTipoFuncaoIntegranteAgenteContratacaoTCERS() As Short

        Return 8S
    End Function
#End Region




End Class
