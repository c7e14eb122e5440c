' Reads and clears convênio data by building SQL text from the unit, year and number keys and
' passing it to the shared query helpers. ObterID_ArquivoAnexado feeds ExcluirArquivoAnexado. That
' method clears the attachment reference on the PPAConvenioInicial row, writes a log entry and
' only then asks AnexaDocumentoSRV to delete the stored file, returning False at the first step
' that fails. The lookup methods return the value found, or a default when no row matches.
Option Explicit On

Imports GARMETIX.Financeira.CP.Convenios
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Helpers
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Validador

''' <summary>
''' Armazenar todos os comportamentos que envolvam o Banco de Dados. CONVENIOINICIAL
''' </summary>
''' <remarks></remarks>
Public Class ConvenioDAO
#Region "Propriedades Privadas (Fields)"

#End Region

#Region "MÃ©todos PÃºblicos"

    ''' <summary>
    ''' Returns the attachment id of the row keyed by unit, year and number. COALESCE turns a null
    ''' column into 0. When no row matches, or the query fails, the function's implicit Integer
    ''' default of 0 is returned, so callers treat 0 as "no attachment".
    ''' </summary>
    Public Function ObterID_ArquivoAnexado(parCdUG As Short, parDtAnoConvenioInicial As Short, parNrConvenioInicial As String) As Integer

        Dim locRecConvenioInicial As DAORecordset
        Dim locSQL As String

        locSQL = "SELECT COALESCE(ID_ARQUIVO_ANEXADO,0) ID" &
                  " FROM PPAConvenioInicial" &
                  " WHERE cdUnidadeGestora = " & parCdUG &
                  "   AND dtAnoConvenioInicial = " & parDtAnoConvenioInicial &
                  "   AND nrConvenioInicial = " & funSQLAjustaString(parNrConvenioInicial)

        If supConsultaSQL(locSQL, tpDBLeitura, glbDataBasePAODBC, locRecConvenioInicial) Then
            If Not locRecConvenioInicial.EOF Then
                ObterID_ArquivoAnexado = locRecConvenioInicial("Id").Value
            End If

            locRecConvenioInicial.Close()
        End If


    End Function

    ''' <summary>
    ''' Detaches and deletes the convênio's attachment in three steps: clear the row's reference,
    ''' log the change, delete the stored file. A 0 id means nothing is attached and counts as
    ''' success. A failing step returns False without undoing earlier steps, so a logging failure
    ''' leaves the row already cleared and the file kept.
    ''' </summary>
    Public Function ExcluirArquivoAnexado(parCdUG As Short, parDtAnoConvenioInicial As Short, parNrConvenioInicial As String) As Boolean

        Dim locId_ArquivoAnexado As Integer

        locId_ArquivoAnexado = Me.ObterID_ArquivoAnexado(parCdUG, parDtAnoConvenioInicial, parNrConvenioInicial)

        If locId_ArquivoAnexado = 0 Then
            ExcluirArquivoAnexado = True
            Exit Function
        End If
        'Bloco Script

        Dim locSQL As String

        ' The reference is cleared before the file is deleted, so the row never points to a
        ' removed file, even if ExcluiArquivo later fails.
        locSQL = "UPDATE PPAConvenioInicial SET ID_ARQUIVO_ANEXADO = NULL" &
                  " WHERE cdUnidadeGestora = " & parCdUG &
                  "   AND dtAnoConvenioInicial = " & parDtAnoConvenioInicial &
                  "   AND nrConvenioInicial = " & funSQLAjustaString(parNrConvenioInicial)

        If Not supExecutaSQL(locSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        'Bloco LOG
        Dim locDtMovimento As Date = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento

        ' glbFuncao and glbServico are shared globals, set right before funIncluiLog reads them;
        ' the service text names the convênio number, year and unit of the removed attachment.
        glbFuncao = "Convênio"

        glbServico = "Exclusão: Anexo do Convênio: " & parNrConvenioInicial & ", Ano: " & parDtAnoConvenioInicial & ", UG: " & parCdUG

        If Not funIncluiLog(locDtMovimento, glbFuncao, glbServico, "A") Then
            Return False
        End If

        'Bloco Arquivo
        Dim locAnexaDocSRV As New AnexaDocumentoSRV

        ' Uses the id read at the start, because after the UPDATE the row no longer holds it and
        ' it cannot be read again.
        If Not locAnexaDocSRV.ExcluiArquivo(locId_ArquivoAnexado) Then
            Return False
        End If

        ExcluirArquivoAnexado = True

    End Function

    ''' <summary>
    ''' Busca o tipo de convenio a partir do numero de convenio informado.
    ''' </summary>
    ''' <param name="codigoConvenio">Numero identificador do convenio.</param>
    ''' <param name="cdUnidadeGestora">Codigo da Unidade Gestora do convenio.</param>
    ''' <param name="dtAnoConvenio">Ano de assinatura do convenio.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscaTipoConvenioPorCodigo(codigoConvenio As String, cdUnidadeGestora As Short, dtAnoConvenio As Short) As Short
        Dim locTexto As New AutoStringBuilder

        ' Reads cdTipoConvenio from CONVENIOINICIAL in the movement database rather than the PPA
        ' one, passing the field name and 0 as the helper's last arguments.
        Return supValorSQL(
            locTexto &
            "SELECT cdtipoConvenio  FROM CONVENIOINICIAL" &
            " WHERE cdUnidadeGestora = " & cdUnidadeGestora &
            " AND dtanoConvenioInicial = " & dtAnoConvenio &
            " AND nrconvenioInicial = " & funSQLAjustaString_SQLSemConversao(codigoConvenio), tpDBLeitura, glbDatabaseMvtoODBC, "cdTipoConvenio", 0)
    End Function

    ''' <summary>
    ''' Informa o convenio a partir do empenho informado.
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Codigo da Unidade Gestora.</param>
    ''' <param name="numeroEmpenho">Numero do empenho.</param>
    ''' <param name="anoEmissaoEmpenho">Ano de emissao do empenho.</param>
    ''' <param name="dtAnoConvenio">Ano da assinatura do convenio.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscaConvenioPorEmpenho(cdUnidadeGestora As Short, numeroEmpenho As String, anoEmissaoEmpenho As Short, ByRef dtAnoConvenio As Short) As String
        Dim recEmpenho As DAORecordset
        Dim numConvenioEmpenho As String = ""
        Dim locTexto As New AutoStringBuilder

        ' Joins EMPENHO to the PPA convênio table, whose database name is prefixed with
        ' glbPrefixoPPA. Only commitments whose convênio exists there, matched on unit, number and
        ' the year of dtConvenio, are found.
        If Not supConsultaSQL(
            locTexto &
            " SELECT cdConvenio, dtConvenio " &
            "   FROM EMPENHO" &
            ("  INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.ppaconvenioinicial CI") &
            "         ON CI.cdUnidadeGestora = EMPENHO.cdUnidadeGestora" &
            "            AND CI.nrConvenioInicial = EMPENHO.cdConvenio" &
            "            AND CI.dtAnoConvenioInicial = Year(EMPENHO.dtConvenio)" &
            "  WHERE EMPENHO.cdUnidadeGestora = " & cdUnidadeGestora &
            "        AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(numeroEmpenho) &
            "        AND dtAnoEmissao = " & anoEmissaoEmpenho, tpDBLeitura, glbDatabaseMvtoODBC, recEmpenho) Then

            Return False
        End If
        ' On a match, the year of dtConvenio is written back through the ByRef dtAnoConvenio. With
        ' no row, that argument keeps its value and the empty number is returned.
        If Not recEmpenho.EOF Then
            dtAnoConvenio = Year(recEmpenho("dtConvenio").Value)
            numConvenioEmpenho = recEmpenho("cdConvenio").Value
        End If
        recEmpenho.Close()
        Return numConvenioEmpenho
    End Function

    ''' <summary>
    ''' Maps the first row with the given ID to a Convenio using the database the caller passes, not
    ''' a global one. FirstOrDefault gives Nothing when no row matches, which ConvenioSRV checks
    ''' before building its DTO.
    ''' </summary>
    Public Function ObterConvenioPorID(parID As Integer, parDatabasePA As DAODatabase) As GARMETIX.Financeira.Dominio.Convenio

        Return supEnumeraSQL(Of GARMETIX.Financeira.Dominio.Convenio)(
                                    " SELECT cdUnidadeGestora, dtAnoConvenioInicial, nrConvenioInicial, dtAssinatura" &
                                    "  FROM PPACONVENIOINICIAL" &
                                    " WHERE ID = " & parID, 512, parDatabasePA).
                                    FirstOrDefault
    End Function
#End Region

End Class
