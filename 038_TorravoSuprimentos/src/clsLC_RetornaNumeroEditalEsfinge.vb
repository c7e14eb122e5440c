' Returns the formatted edital number for a processo licitatório. The value in
' PROCESSOLICITATORIO_COMPLEMENTO is found by processo year and number and passed, with both, to
' clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao. The function returns True whenever it
' completes.
Imports [AS].Comum
Imports Torravo.LC
Imports PP.Comum

Public Class clsLC_RetornaNumeroEditalEsfinge

    Private Const CNT_ANO_PROCESSO As String = "ANO_PROCESSO"
    Private Const CNT_NUMERO_PROCESSO As String = "NUMERO_PROCESSO"
    ''' <summary>
    ''' Used both as the column read from the query and as the retorno key, so it must keep the same
    ''' text as the SELECT column.
    ''' </summary>
    Private Const CNT_NUMERO_EDITAL_ESFINGE As String = "NUMERO_EDITAL_ESFINGE"


    Public Shared Function Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer) As Boolean

        ValidaCampos(dados, retorno)

        Using query As New clsQuery("", Nothing)

            With query
                .Append(String.Format("SELECT NUMERO_EDITAL_ESFINGE
                             FROM PROCESSOLICITATORIO PL 
                            INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID
                            WHERE dtAnoProcesso = {0} 
                              AND nrProcesso = {1}", dados.Fields(CNT_ANO_PROCESSO).AsInteger, dados.Fields(CNT_NUMERO_PROCESSO).AsInteger))

                .Open("", -1)

                ' Called before the field is set and whether or not the processo was found.
                retorno.Insert()


                ' Empty when the processo has no complement row; the year reaches the formatter as
                ' Short although the SQL filter used it as Integer.
                Dim numeroEditalEsfinge As String = String.Empty
                If (.HasRecords) Then
                    numeroEditalEsfinge = .Field(CNT_NUMERO_EDITAL_ESFINGE).AsString
                End If

                retorno.Fields(CNT_NUMERO_EDITAL_ESFINGE).AsString = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(
                    dados.Fields(CNT_NUMERO_PROCESSO).AsInteger,
                    dados.Fields(CNT_ANO_PROCESSO).AsShort,
                    numeroEditalEsfinge)

            End With
        End Using

        Return True

    End Function

    Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_ANO_PROCESSO, "Ano do Processo")
        clsASComponenteService.ValidaCampo(dados, retorno, CNT_NUMERO_PROCESSO, "Número do Processo")
    End Sub

End Class
