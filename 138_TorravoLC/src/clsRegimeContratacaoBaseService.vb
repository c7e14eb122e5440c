' Builds the lookup query for a regime field and validates the code typed into it, with
' overridable hooks that subclasses replace. Consulta feeds the SQL from MontaConsulta into a
' clsConsultaF2 lookup bound to the caller's field, and MontaWhereConsulta supplies that SQL's
' filter. Valida binds the field, parses its text, runs the required-field hooks CampoObrigatorio
' and VerificaCampoPreenchido, and fills in the description. It then hands the parsed code to the
' five-argument Valida overload. RetornaCdRegimeTCE and RetornaCdFinalidadeTCE are shared lookups
' that subclasses use to map local codes to TCE codes.
Imports [AS].Comum
Imports SUControls

Partial Friend Class clsRegimeContratacaoBaseService
    Inherits clsValidacaoCampoBaseService

#Region " Métodos de Consulta "

    ''' <summary>
    ''' Opens a normal lookup showing code and description, and the chosen cdRegime goes into
    ''' parCampoRetorno.
    ''' </summary>
    Public Sub Consulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parCampoRetorno As ISUMask, parTpCredenciamento As Short, parIsPregaoEletronico As Short, parInEletronica As Short, _
                        parIdLeiLicitacao As Integer)

        Dim f2Padrao As New Global.[AS].Comum.clsConsultaF2

        With f2Padrao

            .TituloConsulta = "Regime de Contratação"

            .NomeTabela = "RegimeContratacao"
            .Retorno = "cdRegime"
            ' Asks for an ordered query with regime filter 0.
            .SQL = MontaConsulta(parcdFinalidade, parcdTipoProcesso, parcdTipoModalidade, parTpCredenciamento, parIsPregaoEletronico, parInEletronica, True, 0, parIdLeiLicitacao)

            .AdicionaCampoLista("cdRegime", "Código", 0, False, False)
            .AdicionaCampoLista("dsRegime", "Descrição", 0, False, False)

            .CampoRetorno = parCampoRetorno

            .ExecutaConsulta(Global.[AS].Comum.clsConsultaF2.enuTipoConsultaF2.Normal)

        End With

    End Sub

    ''' <summary>
    ''' Not overridable, so subclasses shape the SQL only through MontaWhereConsulta, whose text
    ''' goes to the repository builder along with the ordering flag and the regime filter.
    ''' </summary>
    Protected Function MontaConsulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parTpCredenciamento As Short, _
                                     parIsPregaoEletronico As Short, parInEletronica As Short, parConsultaOrdenada As Boolean, pFiltroRegime As Short, _
                                     parIdLeiLicitacao As Integer) As String

        Return clsRegimeContratacaoRepository.RetornaSqlConsultaRegimeContratacaoBaseService(MontaWhereConsulta(parcdFinalidade, parcdTipoProcesso, parcdTipoModalidade, parTpCredenciamento, parIsPregaoEletronico, parInEletronica, parIdLeiLicitacao), parConsultaOrdenada, pFiltroRegime)

    End Function

    ''' <summary>
    ''' Picks the label used in messages. Process type 4 with modality 6 or 7 gets the
    ''' RegimeExecucao resource; anything else gets RegimeContratacao. For example, type 4 with
    ''' modality 5 gets RegimeContratacao.
    ''' </summary>
    Protected Overridable Function NomeCampo(processo As IProcesso) As String

        If processo.cdTipoProcesso = 4 AndAlso (processo.cdTipoModalidade = 6 OrElse processo.cdTipoModalidade = 7) Then
            Return My.Resources.RegimeExecucao

        Else
            Return My.Resources.RegimeContratacao
        End If

    End Function

    ''' <summary>
    ''' The default filter comes from the repository and ignores every parameter, while subclasses
    ''' override it to limit the regimes offered.
    ''' </summary>
    Protected Overridable Function MontaWhereConsulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parTpCredenciamento As Short,
                                                     parIsPregaoEletronico As Short, parInEletronica As Short, parIdLeiLicitacao As Integer) As String

        Return clsRegimeContratacaoRepository.RetornaSqlWhereServiceBase()

    End Function

#End Region

#Region " Método de Validação de Campo "

    ''' <summary>
    ''' Default rule: the field is not required for process types 2 and 3, or for type 4 with
    ''' modality 4, 6 or 7, and is required otherwise. For example, type 4 with modality 5 returns
    ''' True and type 3 returns False.
    ''' </summary>
    Protected Overridable Function CampoObrigatorio(parcdFinalidade As Short, parProcesso As IProcesso, parDigitacaoItens As Boolean) As Boolean

        Return parProcesso.cdTipoProcesso <> 2 AndAlso parProcesso.cdTipoProcesso <> 3 AndAlso
                (parProcesso.cdTipoProcesso <> 4 OrElse (parProcesso.cdTipoModalidade <> 6 AndAlso parProcesso.cdTipoModalidade <> 7 AndAlso parProcesso.cdTipoModalidade <> 4))

    End Function

    ''' <summary>
    ''' The default does not inspect the code, while the RS override rejects a code of 0.
    ''' </summary>
    Protected Overridable Sub VerificaCampoPreenchido(cdRegimeContratacao As Short, processo As IProcesso)
        'Não existem regras amplas de obrigatoriedade.
        CampoPreenchido()

    End Sub

    Public Sub Valida(parcdFinalidade As Short, parProcesso As IProcesso, parIsConcessao As Boolean, parDigitacaoItens As Boolean, parCampo As ISUMask, parIdLeiLicitacao As Integer)

        AtribuiCampo(parCampo)

        ' The fallback value 0 also means no code, so the existence check below is skipped and
        ' only the required-field hook can object.
        Dim cdRegimeContratacao As Short = modXLIB.TryParseShort(CType(parCampo, ISUControl).Text, 0)

        If CampoObrigatorio(parcdFinalidade, parProcesso, parDigitacaoItens) Then
            VerificaCampoPreenchido(cdRegimeContratacao, parProcesso)
        End If

        ' Zero and negative codes skip the lookup but still reach the overload call at the end.
        If cdRegimeContratacao > 0 Then

            Using QyRegime As New clsQuery

                QyRegime.Append("SELECT dsRegime")
                QyRegime.Append("  FROM REGIMECONTRATACAO")
                QyRegime.Append(" WHERE cdRegime = {0}", cdRegimeContratacao)
                QyRegime.Open()

                ' An unregistered code reports the not-registered message, naming the field
                ' through NomeCampo.
                If QyRegime.HasRecords = False Then
                    LancaMsgValidacao(String.Format(My.Resources.MsgNaoCadastrado, NomeCampo(parProcesso)))

                End If

                parCampo.Description = QyRegime.Field("dsRegime").AsString

            End Using

        End If

        ' Runs on every path, including a code of 0, which is why the MG, PR and SP overrides each
        ' skip their checks when the code is 0.
        Valida(parcdFinalidade, cdRegimeContratacao, parProcesso, parIsConcessao, parIdLeiLicitacao)

    End Sub

    ''' <summary>
    ''' Maps a local cdRegime to its cdRegimeTCE. An unknown code returns 0, which callers cannot
    ''' tell apart from a stored 0.
    ''' </summary>
    Protected Function RetornaCdRegimeTCE(parCdRegimeContratacao As Short) As Short

        Using qy As New clsQuery
            qy.Append("SELECT cdRegimeTCE")
            qy.Append("  FROM REGIMECONTRATACAO")
            qy.Append(" WHERE cdRegime = {0}", parCdRegimeContratacao)
            qy.Open()

            If qy.HasRecords = False Then
                Return 0
            Else
                Return qy.Field("cdRegimeTCE").AsShort
            End If

        End Using

    End Function

    ''' <summary>
    ''' Maps a local finality code to its TCE code through the FINALIDADE_PROCESSO_TCE join. No
    ''' match returns an empty string, which sends the MG selection to its Else branch.
    ''' </summary>
    Protected Function RetornaCdFinalidadeTCE(parCdFinalidade As Short) As String

        Using qy As New clsQuery
            qy.Append("SELECT FPT.CD_FINALIDADE_PROCESSO_TCE")
            qy.Append("  FROM FINALIDADE_PROCESSO FP")
            qy.Append(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT")
            qy.Append("    ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")
            qy.Append(" WHERE FP.CD_FINALIDADE_PROCESSO = {0}", parCdFinalidade)
            qy.Open()

            If qy.HasRecords = False Then
                Return String.Empty
            Else
                Return qy.Field("CD_FINALIDADE_PROCESSO_TCE").AsString
            End If

        End Using

    End Function

#End Region

End Class
