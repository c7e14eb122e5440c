' Answers questions about supplier-level (proponente) credentialing occurrences. It finds the
' latest occurrence, whether a supplier was credentialed at a date, the type in force at a date,
' and whether occurrences or credentialed items exist. As with item occurrences, the newest
' occurrence by Data decides the status, and the dated checks bound it with Data <= reference. The
' process-and-supplier overload of FornecedorEstaCredenciadoNaData first resolves the proponent
' ID, then delegates to the ID overload.
Imports [AS].Comum

Public Class clsProponenteOcorrenciaRepository

    ''' <summary>
    ''' Returns Nothing when the proponent has no occurrence. Unlike the item version there is no
    ''' Marca, and Tipo is again the type's Codigo cast to the enum.
    ''' </summary>
    Public Shared Function GetLastOcorrencia(idProponente As Integer) As clsDadosOcorrencia
        Using qryOcorrencia = clsQuery.NewRaw("")
            qryOcorrencia.Append("select TOP 1 Oc.ID, Oc.Data,")
            qryOcorrencia.Append(" Tipo.Codigo as CodigoTipo, Tipo.Descricao as DescricaoTipo")
            qryOcorrencia.Append("from Proponente_Ocorrencia Oc")
            qryOcorrencia.Append("left join Tipo_Ocorrencia_Credenciamento Tipo on Tipo.ID = Oc.ID_Tipo_Ocorrencia_Credenciamento")
            qryOcorrencia.Append(String.Format("where Oc.ID_Proponente={0}", idProponente))
            qryOcorrencia.Append("order by Oc.Data DESC")
            qryOcorrencia.Open()
            If qryOcorrencia.Empty Then Return Nothing
            Return New clsDadosOcorrencia() With {.ID = qryOcorrencia.Field("ID").AsInteger,
                                               .Data = qryOcorrencia.Field("Data").AsDate,
                                               .Tipo = qryOcorrencia.Field("CodigoTipo").AsInteger,
                                               .DescricaoTipo = qryOcorrencia.Field("DescricaoTipo").AsString}
        End Using
    End Function

    Public Class clsDadosOcorrencia
        Public Property ID As Integer
        Public Property Data As DateTime
        Public Property Tipo As enuTipoOcorrenciaCredenciamento
        Public Property DescricaoTipo As String
    End Class

    ''' <summary>
    ''' Resolves the proponent through clsCredenciamentoFornecedorRepository, so the answer depends
    ''' on what that lookup returns when the supplier has no proponent in the process.
    ''' </summary>
    Public Shared Function FornecedorEstaCredenciadoNaData(idProcesso As Integer, cdFornecedor As Integer, data As DateTime) As Boolean
        Dim idProponente As Integer = clsCredenciamentoFornecedorRepository.GetProponenteByCodFornecedorOfProcesso(cdFornecedor, idProcesso)
        Return FornecedorEstaCredenciadoNaData(idProponente, data)
    End Function

    ''' <summary>
    ''' Takes the newest proponent occurrence on or before data. With none it returns False;
    ''' otherwise it converts the stored type ID to a code with GetCodigoByID and returns True only
    ''' for CREDENCIAMENTO.
    ''' </summary>
    Public Shared Function FornecedorEstaCredenciadoNaData(idProponente As Integer, data As Date) As Boolean
        Using qryOcorrencia = clsQuery.NewRaw("")
            qryOcorrencia.Append("select TOP 1 ID_Tipo_Ocorrencia_Credenciamento as ID_Tipo")
            qryOcorrencia.Append("from Proponente_Ocorrencia")
            qryOcorrencia.Append("where ID_Proponente = " & idProponente)
            qryOcorrencia.Append("  and Data <= " & clsSQL.DataToSQL(data))
            qryOcorrencia.Append("order by Data DESC")
            qryOcorrencia.Open()
            If qryOcorrencia.HasRecords Then
                Return (clsTipoOcorrenciaCredenciamentoService.GetCodigoByID(qryOcorrencia.Field("ID_Tipo").AsInteger) = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Reads the view by supplier code and process and takes the newest row dated on or before
    ''' dataReferencia. CODIGO_TIPO_OCORRENCIA is read as Short and widened to the enum.
    ''' </summary>
    Public Shared Function RetornaTipoUltimaOcorrenciaPorData(codigoFornecedor As Integer,
                                                              idProcesso As Integer,
                                                              dataReferencia As Date) As enuTipoOcorrenciaCredenciamento
        Using _qryUltimo = New clsQuery("")
            _qryUltimo.Append("SELECT TOP 1 CODIGO_TIPO_OCORRENCIA ")
            _qryUltimo.Append("  FROM VW_CREDENCIAMENTO_PROPONENTE")
            _qryUltimo.Append($" WHERE CODIGO_FORNECEDOR = {codigoFornecedor}")
            _qryUltimo.Append($"   AND ID_PROCESSOLICITATORIO = {idProcesso}")
            _qryUltimo.Append($"   AND DATA <= {clsSQL.DataToSQL(dataReferencia)}")
            _qryUltimo.Append(" ORDER BY DATA DESC")
            _qryUltimo.Open()

            Return _qryUltimo.Field("CODIGO_TIPO_OCORRENCIA").AsShort
        End Using
    End Function

    ''' <summary>
    ''' True as soon as the proponent has any occurrence, of any type or date.
    ''' </summary>
    Public Shared Function ProponenteTemOcorrencias(idProponente As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"select TOP 1 1 from Proponente_Ocorrencia where ID_Proponente={idProponente}")
    End Function

    ''' <summary>
    ''' The inner join keeps only proponents with occurrences, so this is True when any proponent of
    ''' the process has at least one occurrence.
    ''' </summary>
    Public Shared Function ProcessoTemProponenteOcorrencia(idProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT TOP 1 1 FROM PROPONENTE P
                                              INNER JOIN PROPONENTE_OCORRENCIA PO ON PO.ID_PROPONENTE = P.ID
                                              WHERE P.FK_PROCESSO_LICITATORIO = {idProcesso}")
    End Function


    ''' <summary>
    ''' True when any of the supplier's items in the process has ever had a CREDENCIAMENTO
    ''' occurrence, at any date. An item whose newest occurrence is another type still counts. The
    ''' type is matched by CODIGO against the enum value cast to Short, not by ID.
    ''' </summary>
    Friend Shared Function ProponentePossuiItemCredenciado(codigoFornecedor As Integer, idProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT TOP 1 1 FROM CREDENCIAMENTO_ITEM CI
                                              INNER JOIN CREDENCIAMENTO_ITEM_OCORRENCIA CIO ON CIO.ID_CREDENCIAMENTO_ITEM = CI.ID
                                              INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO TOC ON toc.ID = cio.ID_TIPO_OCORRENCIA_CREDENCIAMENTO
                                              INNER JOIN PROPONENTE P ON P.ID = CI.ID_PROPONENTE
                                              WHERE toc.CODIGO = {CShort(enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)}
	                                                and ci.ID_PROCESSOLICITATORIO = {idProcesso}
	                                                and p.cdFornecedor = {codigoFornecedor}")
    End Function

End Class
