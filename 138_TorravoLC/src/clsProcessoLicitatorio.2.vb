' Removes every row tied to one process, matched by its year, type and number, from a series of
' child tables, and detaches the process from research and order records by setting their key
' columns to zero. Each method builds its statement in the shared global glbSQL and runs it
' through supCreateRecordset as a query. Each returns True on success and False when that call
' fails or an exception occurs; on an exception a translated error message is shown first. The
' methods do not call one another, so the order of deletion is left to their caller.
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum.modEnuProcessoLC
Imports [AS].Comum.modGeneric
Imports [AS].Comum.modXLIB

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso


#Region " Contenção "



#End Region


#Region "Excluir"

    ''' <summary>
    ''' Deletes all Cronograma rows of the current process and returns False if the statement could
    ''' not be run.
    ''' </summary>
    Private Function funExcluiCronograma() As Boolean

        Try

            ' glbSQL is a global reused by every method here, so it is cleared before each
            ' statement; after a call it holds the last statement built.
            glbSQL = String.Empty
            glbSQL += " DELETE FROM Cronograma"
            ' The key values are appended without quotes. For example, year 7, type 2 and number
            ' 15 give "WHERE dtAnoProcesso = 7 AND cdTipoProcesso = 2 AND nrProcesso = 15".
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            ' A False result is passed straight back with no message here, unlike the exception
            ' path below.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            ' The text comes from the Visual Basic Err object, which the Catch fills in, rather
            ' than from ex; the method then reports failure instead of rethrowing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Deletes every Proposta row of the current process.
    ''' </summary>
    Private Function funExcluiProposta() As Boolean

        Try

            glbSQL = String.Empty
            ' Plain assignment instead of appending, which gives the same result because glbSQL
            ' was just cleared.
            glbSQL = "DELETE FROM Proposta"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs three deletes in sequence: ClassificacaoProposta, ItemDesclassificacao, then
    ''' desclassificacao. Each must succeed before the next one runs.
    ''' </summary>
    Private Function funExcluiClassificacaoProposta() As Boolean


        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM ClassificacaoProposta"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            ' If this first delete fails, the two tables below are left untouched.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            glbSQL = String.Empty
            glbSQL += " DELETE FROM ItemDesclassificacao"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            ' A failure here returns False, but the ClassificacaoProposta rows removed above are
            ' not restored by this method.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            glbSQL = String.Empty
            glbSQL += " DELETE FROM desclassificacao"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            ' A failure here returns False after both earlier tables have already been cleared.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If


            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Deletes every Proponente row of the current process.
    ''' </summary>
    Private Function funExcluiProponente() As Boolean

        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM Proponente"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Deletes every FaseProcesso row of the current process.
    ''' </summary>
    Private Function funExcluiFaseProcesso() As Boolean

        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM FaseProcesso"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Deletes every Solicitacao row of the current process.
    ''' </summary>
    Private Function funExcluiSolicitacao() As Boolean

        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM Solicitacao"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Função para excluir os itens da tabela de preço do processo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funExcluiTabelaPrecoProcesso() As Boolean

        Try

            ' This table uses underscored column names (NR_PROCESSO, DT_ANO_PROCESSO,
            ' CD_TIPO_PROCESSO). They are filled from the same three properties as the other
            ' tables, with the number compared first.
            glbSQL = String.Empty
            glbSQL += " DELETE FROM TABELA_PRECO_PROCESSO"
            glbSQL += " WHERE NR_PROCESSO = " & Me.NrProcesso
            glbSQL += "    AND DT_ANO_PROCESSO = " & Me.DtAnoProcesso
            glbSQL += "    AND CD_TIPO_PROCESSO = " & Me.cdTipoProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Função para excluir os itens da tabela do processo de concessão
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funExcluiTabelaProcessoConcessao() As Boolean

        Try

            ' Deletes PROCESSOCONCESSAO rows matching the process key.
            glbSQL = String.Empty
            glbSQL += " DELETE FROM PROCESSOCONCESSAO"
            glbSQL += "  WHERE nrProcesso = " & Me.NrProcesso
            glbSQL += "    AND dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += "    AND cdTipoProcesso = " & Me.cdTipoProcesso
            ' The extra cdTipoModalidade filter means only rows of the current modalidade are
            ' removed. Rows of the same process saved under another modalidade remain.
            glbSQL += "    AND cdTipoModalidade = " & Me.cdTipoModalidade

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Função para excluir itens da tabela do item de concessão
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funExcluiTabelaItemConcessao() As Boolean

        Try

            glbSQL = String.Empty
            ' Deletes ITEMCONCESSAO rows using the same four-column filter as the concession table
            ' above, modalidade included.
            glbSQL += " DELETE FROM ITEMCONCESSAO"
            glbSQL += "  WHERE nrProcesso = " & Me.NrProcesso
            glbSQL += "    AND dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += "    AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += "    AND cdTipoModalidade = " & Me.cdTipoModalidade

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Função para excluir itens das tabela processocontareceita
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funExcluiTabelaProcessoContaReceita() As Boolean

        Try

            glbSQL = String.Empty
            ' Deletes ProcessoContaReceita rows using the same four-column filter, so
            ' revenue-account rows under another modalidade are kept.
            glbSQL += " DELETE FROM ProcessoContaReceita"
            glbSQL += "  WHERE nrProcesso = " & Me.NrProcesso
            glbSQL += "    AND dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += "    AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += "    AND cdTipoModalidade = " & Me.cdTipoModalidade

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Deletes every DispensaInexigibilidade row of the current process.
    ''' </summary>
    Private Function funExcluiDispensaInexigibilidade() As Boolean

        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM DispensaInexigibilidade"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Deletes every Anulacao row of the current process.
    ''' </summary>
    Private Function funExcluiAnulacao() As Boolean


        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM Anulacao"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If


            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Deletes every Deserta row of the current process.
    ''' </summary>
    Private Function funExcluiDeserta() As Boolean

        Try

            glbSQL = String.Empty
            glbSQL += " DELETE FROM Deserta"
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function

    ''' <summary>
    ''' Atualiza a tabela de processopesquisa com informações nulas.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funAtualizaProcessoPesquisa() As Boolean

        Try

            ' ProcessoPesquisa rows are kept but unlinked: the three key columns are set to zero
            ' rather than the rows being deleted.
            glbSQL = String.Empty
            glbSQL += " UPDATE ProcessoPesquisa SET "
            ' The value written is the number 0. For example, a row with year 7, type 2 and number
            ' 15 becomes year 0, type 0 and number 0.
            glbSQL += " nrProcesso = " & 0
            glbSQL += ", dtAnoProcesso = " & 0
            glbSQL += ", cdTipoProcesso = " & 0

            ' The WHERE clause matches on the process's current key, read from Me. If that key
            ' were itself all zeros, rows that were already unlinked would match too.
            glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
            glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso
            glbSQL += " AND nrProcesso = " & Me.NrProcesso

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clsQuery, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Atualiza a tabela de pedidos do newMaterial para informações nulas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funAtualizaPedidoCM() As Boolean

        Try

            ' Pedido lives in a separate database and is only touched when integration with it is
            ' switched on in glbSistema.
            If glbSistema.IntegracaoCM.Integrado Then
                glbSQL = String.Empty
                ' As with ProcessoPesquisa, the order rows are kept and their process key columns
                ' are set to zero, so they no longer point at this process.
                glbSQL += "UPDATE Pedido SET "
                glbSQL += "dtAnoProcesso = " & 0
                glbSQL += ", nrProcesso = " & 0
                glbSQL += ", cdTipoProcesso = " & 0

                glbSQL += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
                glbSQL += " AND nrProcesso = " & Me.NrProcesso
                glbSQL += " AND cdTipoProcesso = " & Me.cdTipoProcesso

                ' Uses the integration connection globals (glbDatabaseCM, glbDatabaseODBCCM,
                ' glbPlataformaCM) instead of the main ones used by every other method here.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.clsQuery, glbPlataformaCM) Then
                    Return False
                End If
            End If

            ' This point is also reached when integration is off, so a disabled integration counts
            ' as success with nothing changed.
            Return True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False


        End Try
    End Function


#End Region

End Class
