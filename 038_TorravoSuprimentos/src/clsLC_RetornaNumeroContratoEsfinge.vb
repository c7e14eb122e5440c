' Looks up the number stored in CONTRATO_COMPLEMENTO for a contract identified by year, unidade
' gestora and instrument number. That number is passed, with the contract number, year and termo
' aditivo from dados, to clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao. The
' formatted text is written to a single retorno field, and the function returns True whenever it
' completes.
Imports [AS].Comum
Imports Torravo.LC
Imports PP.Comum

Public Class clsLC_RetornaNumeroContratoEsfinge

    Private Const CNT_UG_CONTRATO As String = "UG_CONTRATO"
    Private Const CNT_ANO_CONTRATO As String = "ANO_CONTRATO"
    Private Const CNT_NUMERO_CONTRATO As String = "NUMERO_CONTRATO"
    Private Const CNT_NUMERO_TERMO_ADITIVO As String = "NUMERO_TERMO_ADITIVO"
    ''' <summary>
    ''' Key under which the formatted result is written to retorno; callers must read it using
    ''' exactly this text.
    ''' </summary>
    Private Const CNT_NUMERO_CONTRATO_ESFINGE As String = "NUMERO_CONTRATO_ESFINGEO"


    Public Shared Function Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer) As Boolean

        ValidaCampos(dados, retorno)

        Using query As New clsQuery("", Nothing)

            With query
                .Append(String.Format(" SELECT CC.NUMERO_CONTRATO_ESFINGE
                              FROM CONTRATO C
                             INNER JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID
                             WHERE C.dtAnoInstrumentoContratual = {0}
                               AND C.cdUnidadeGestora = {1}
                               AND C.nrInstrumentoContratual = {2}", dados.Fields(CNT_ANO_CONTRATO).AsShort, dados.Fields(CNT_UG_CONTRATO).AsShort, dados.Fields(CNT_NUMERO_CONTRATO).AsInteger))

                .Open("", -1)

                ' Called before the field is set and whether or not a contract was found.
                retorno.Insert()


                ' Stays empty when no contract matches; the formatter is still called with the
                ' contract number, year and aditivo.
                Dim numeroContratoEsfinge As String = String.Empty
                If (.HasRecords) Then
                    numeroContratoEsfinge = .Field("NUMERO_CONTRATO_ESFINGE").AsString
                End If

                retorno.Fields(CNT_NUMERO_CONTRATO_ESFINGE).AsString = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(
                    dados.Fields(CNT_NUMERO_CONTRATO).AsInteger,
                    dados.Fields(CNT_ANO_CONTRATO).AsShort,
                    dados.Fields(CNT_NUMERO_TERMO_ADITIVO).AsInteger,
                    numeroContratoEsfinge)

            End With
        End Using

        Return True

    End Function

    Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_UG_CONTRATO, "Unidade Gestora do Contrato")
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_ANO_CONTRATO, "Ano do Contrato")
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_NUMERO_CONTRATO, "Número do Contrato")
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_NUMERO_TERMO_ADITIVO, "Número do Termo Aditivo")
    End Sub

End Class
