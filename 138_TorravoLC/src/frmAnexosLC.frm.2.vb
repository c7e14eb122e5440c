' Looks up attachment document types, their TCE descriptions and TCE status, prepares the shared
' lookup screen to pick a document type or an event, and checks that a chosen event or document
' type fits the current process. Each lookup sets the global query settings (glbTituloConsulta,
' glbNomeTabela, glbCampo, glbNomeColunas, glbTamanhoColunas, glbRetorno, glbSQL, glbConnect,
' glbMensagemConsulta) and then calls supConsultaTabela, so all of them must be set before that
' call. Filters come from the current glfAnexos row (CD_FASE, CD_TIPO_DOCUMENTO, FK_EVENTO) and
' from the glfEntidade row (process type, modality and flags). funMontaSQLTiposAnexoTCERS is used
' both by the RS lookup and by ValidaTipoAnexoTCExModalidade, so what the user can pick and what
' validation accepts come from the same query. Changing the row in trgFases reloads the documents
' grid.
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports Newtonsoft.Json
Imports SULibrary
Imports VBLibrary

Partial Class frmAnexosLC
    Inherits SUControls.SUForm

#Region "Areas de funções e rotinas escritas conforme necessidades de validações "
    'Função para retorno a descrição do tipo de documento
    Private Function funRetornaDescricaoTipoDocumento(parcdTipoDocumento As Int32) As String
        Dim strSQL As String = ""
        Dim rst As New clsContainer

        ' Any runtime error jumps to trata, which shows a translated message; the function then
        ' returns whatever was assigned before the error.
        On Error GoTo trata

        ' Starts as an empty string, so a failed load, a missing row or an error all return "".
        funRetornaDescricaoTipoDocumento = ""

        strSQL = "  SELECT DS_TIPO_DOCUMENTO FROM TIPO_DOCUMENTO_ANEXO "
        ' The code is joined into the SQL as a number, so no quoting is needed.
        strSQL = strSQL & " WHERE CD_TIPO_DOCUMENTO = " & parcdTipoDocumento

        'Retarna o Rst
        If rst.LoadFromSQL(strSQL, Nothing, 0, False) Then
            ' No matching type: Exit Function leaves the empty default and skips the trata block.
            If rst.EOF Then
                Exit Function
            End If

            funRetornaDescricaoTipoDocumento = rst.FieldByName("DS_TIPO_DOCUMENTO").AsString
        End If
        'Se ocorrer erro trata ele


trata:
        ' Normal execution also falls through to this label; Err.Number is zero then, so the
        ' message appears only after a real error.
        If Err.Number <> 0 Then supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    'Função para retorno a descrição do tipo de documento do tce
    Private Function funRetornaDescricaoTipoDocumentoTCE(parcdTipoDocumento As Int32) As String
        Dim strSQL As String = ""
        Dim rst As New clsContainer

        ' Same error pattern as the plain description lookup: errors jump to trata and the result
        ' stays "".
        On Error GoTo trata

        funRetornaDescricaoTipoDocumentoTCE = ""

        ' Joining a string to Nothing in VB treats Nothing as an empty string, so the SQL text
        ' starts cleanly.
        strSQL = Nothing
        ' The LEFT JOIN gives NULL when the document type has no TCE attachment type; COALESCE
        ' turns that into '', so such a type returns "" just like a missing one.
        strSQL = strSQL & " SELECT COALESCE(TCE.DS_TIPO_DOCUMENTO_ANEXO_TCE, '') AS DESCRICAO "
        strSQL = strSQL & "   FROM TIPO_DOCUMENTO_ANEXO T "
        strSQL = strSQL & "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TCE ON T.FK_TIPO_DOCUMENTO_ANEXO_TCE = TCE.PKID "
        strSQL = strSQL & " WHERE T.CD_TIPO_DOCUMENTO = " & parcdTipoDocumento

        'Retarna o Rst
        If rst.LoadFromSQL(strSQL, Nothing, 0, False) Then
            ' An unknown document code leaves the empty default in place.
            If rst.EOF Then
                Exit Function
            End If

            funRetornaDescricaoTipoDocumentoTCE = rst.FieldByName("DESCRICAO").AsString
        End If
        'Se ocorrer erro trata ele


trata:
        If Err.Number <> 0 Then supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    'Função para retorno do status do tipo de anexo do tce
    Private Function funRetornaStatusTipoAnexoTCE(parcdTipoDocumento As Int32) As Integer
        Dim rst As DAORecordset

        On Error GoTo trata

        ' -1 means "no row or not loaded", which keeps it apart from any IN_ATIVO value read from
        ' the table.
        funRetornaStatusTipoAnexoTCE = -1

        'Retorna o Rst
        If supCreateRecordset(" SELECT TCE.IN_ATIVO " & _
                                "   FROM TIPO_DOCUMENTO_ANEXO T " & _
                                "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TCE ON T.FK_TIPO_DOCUMENTO_ANEXO_TCE = TCE.PKID " & _
                                " WHERE T.CD_TIPO_DOCUMENTO = " & parcdTipoDocumento, 0, glbDatabase, _
                                         glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rst) = -1 Then

            ' supCreateRecordset returning -1 is taken as a successful open; only then is the
            ' recordset read and closed.
            If rst.EOF = False Then
                ' Reads IN_ATIVO from the first row only; with no row, the -1 default stays.
                funRetornaStatusTipoAnexoTCE = CType(rst("IN_ATIVO").Value, Integer)
            End If
            rst.Close()
        End If
        'Se ocorrer erro trata ele


trata:
        ' Reached on the normal path as well; the message appears only when Err.Number is nonzero.
        If Err.Number <> 0 Then supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    'Função para levar para a tela de consulta de Tipos de Anexo
    Private Sub subConsultaTiposAnexo()

        ' Configura nome da consulta
        glbTituloConsulta = "Tipos de Anexo"

        ' Configura o nome da tabela 
        glbNomeTabela = "TIPO_DOCUMENTO_ANEXO"

        ' Configura o campo de retorno da rotina de consulta 
        glbRetorno = "CD_TIPO_DOCUMENTO"

        ' Configura os campos que vão aparecer na consulta 
        If glbPrefeitura.UF = enuUF.RS Then
            ' For RS the lookup adds the TCE phase column and takes its SQL from
            ' funMontaSQLTiposAnexoTCERS, so the list matches what ValidaTipoAnexoTCExModalidade
            ' later accepts.
            glbCampo = "DS_FASE_TCE CD_TIPO_DOCUMENTO @DS_TIPO_DOCUMENTO DS_EXTENSAO "
            glbNomeColunas = "[Fase TCE] [Código] [Descrição] [Extensão]"
            glbTamanhoColunas = "[25] [08] [35] [10]"
            glbSQL = funMontaSQLTiposAnexoTCERS()
        Else
            ' Other states get a plain three-column list of code, description and extension.
            glbCampo = "CD_TIPO_DOCUMENTO @DS_TIPO_DOCUMENTO DS_EXTENSAO"
            glbNomeColunas = "[Código] [Descrição] [Extensão] "
            glbTamanhoColunas = "[08] [50] [10]"

            'Configura o tamanho da consulta
            frmConsultaTabela.Width = 9000

            ' Configura a consult SQL 
            glbSQL = " SELECT CD_TIPO_DOCUMENTO, DS_TIPO_DOCUMENTO, DS_EXTENSAO "
            glbSQL = glbSQL & " FROM  TIPO_DOCUMENTO_ANEXO T "
            ' With a phase on the attachment, only document types whose parent phase code is in a
            ' fixed set are listed; for example, CD_FASE 2 adds "(11,23)", giving "WHERE
            ' TPPai.CD_FASE IN (11,23)".
            If glfAnexos.FieldByName("CD_FASE").AsInteger > 0 Then
                glbSQL = glbSQL & "LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE "
                glbSQL = glbSQL & "LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TPPai ON TPPai.PKID = TP.FK_FASE_PAI "
                glbSQL = glbSQL & " WHERE TPPai.CD_FASE IN "
                Select Case glfAnexos.FieldByName("CD_FASE").AsInteger
                    Case 1 'Pré Licitatório
                        glbSQL = glbSQL & "(1)"
                    Case 2 'Licitatório
                        glbSQL = glbSQL & "(11,23)"
                    ' Contract (4) and addendum (3) share the same parent phase set, as do codes
                    ' 63, 64 and 65.
                    Case 4 'Contrato
                        glbSQL = glbSQL & "(50)"
                    Case 3 'Aditivo
                        glbSQL = glbSQL & "(50)"
                    Case 63 'Atividade / Finalidade
                        glbSQL = glbSQL & "(62)"
                    Case 64 'Meta / Unidade de Medida
                        glbSQL = glbSQL & "(62)"
                    Case 65 'Sub Projeto / Tipo de Convênio
                        glbSQL = glbSQL & "(62)"
                End Select
            End If
        End If
        ' Configura SQL de conexão com o banco de dados
        glbConnect = glbDataBaseODBC.Connect

        ' Configura a mensagem que vai aparecer caso a consulta não encontre nenhum dado
        glbMensagemConsulta = "Não há Tipo de Anexo cadastrado." & vbCrLf & "Acesse o módulo Principal \ Cadastros \ Processo \ Tipo de Anexo."

        ' The width is forced to 9000 only when the temporary property ConsultaBancoDados has no
        ' value.
        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
            'Configura o tamanho da consulta
            frmConsultaTabela.Width = 9000
        End If

        ' Rotina que faz uma consulta para o usuário escolher um arquivo da lista
        supConsultaTabela("", Nothing)

    End Sub

    'Função para levar para a tela de consulta de Eventos Anexados
    Private Sub subConsultaEventoTCERS(pardtAnoProcesso As Short, parNrProcesso As Int32, parUGContrato As Int16, pardtAnoContrato As Int16, parnrContrato As Integer, parnrTermoAditivo As Integer)
        ' Configura nome da consulta
        glbTituloConsulta = "Consulta Eventos"

        ' Configura o nome da tabela 
        glbNomeTabela = "EVENTO"

        ' Configura os campos que vão aparecer na consulta 
        glbCampo = "PKID cd_FASE_TCE DS_FASE_TCE CD_TIPO_EVENTO_TCE DS_TIPO_EVENTO_TCE SQ_EVENTO DT_EVENTO @DS_EVENTO nmFornecedor DT_ANO_PROCESSO NR_PROCESSO"
        ' The names and widths pair with the glbCampo fields by position; all three lists have 11
        ' entries, so adding a field means adding a name and a width too.
        glbNomeColunas = "[Código] [Fase] [Descrição] [Tipo de Evento] [Descrição] [Sequência] [Data do Evento] [Descrição] [Órgão] [Ano Processo] [Número Processo]"
        glbTamanhoColunas = "[06] [05] [20] [15] [20] [10] [14] [30] [30] [13] [15]"
        ' The lookup returns the event PKID, which funValidaEvento later checks against the
        ' process.
        glbRetorno = "PKID"

        ' Configura a consult SQL 
        glbSQL = ""
        glbSQL = glbSQL & "  SELECT C.CD_TIPO_EVENTO_TCE  "
        glbSQL = glbSQL & "       , C.DS_TIPO_EVENTO_TCE  "
        glbSQL = glbSQL & "       , F.cd_FASE_TCE  "
        glbSQL = glbSQL & "       , F.DS_FASE_TCE  "
        glbSQL = glbSQL & "       , E.SQ_EVENTO  "
        glbSQL = glbSQL & "       , E.DT_EVENTO  "
        glbSQL = glbSQL & "       , E.DS_EVENTO  "
        glbSQL = glbSQL & "       , FORNECEDOR.nmFornecedor  "
        glbSQL = glbSQL & "       , E.DT_ANO_PROCESSO  "
        glbSQL = glbSQL & "       , E.NR_PROCESSO  "
        glbSQL = glbSQL & "       , E.DT_ANO_INSTRUMENTO_CONTRATUAL  "
        glbSQL = glbSQL & "       , E.NR_INSTRUMENTO_CONTRATUAL  "
        glbSQL = glbSQL & "       , E.PKID"
        glbSQL = glbSQL & " FROM EVENTO E "
        glbSQL = glbSQL & " INNER JOIN TIPO_EVENTO_TCE C ON C.PKID = E.FK_TIPO_EVENTO_TCE  "
        glbSQL = glbSQL & " INNER JOIN FASE_TCE F ON F.PKID = E.FK_FASE_TCE  "
        ' LEFT JOIN so events with no supplier still appear, with an empty supplier name.
        glbSQL = glbSQL & " LEFT JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = E.FK_FORNECEDOR  "
        ' The process filter is added only for a nonzero process number; the contract and
        ' document-type filters below start with AND and extend this WHERE clause.
        If parNrProcesso <> 0 Then
            glbSQL = glbSQL & " WHERE E.NR_PROCESSO = " & parNrProcesso
            ' The Short year is turned into an Integer before it is joined into the SQL text.
            glbSQL = glbSQL & "   AND E.DT_ANO_PROCESSO = " & CType(pardtAnoProcesso, Integer)
        End If
        ' A nonzero contract number narrows the list to events of that contract's number, year and
        ' managing unit, with instrument type 1 only.
        If parnrContrato <> 0 Then
            glbSQL = glbSQL & "   AND E.NR_INSTRUMENTO_CONTRATUAL = " & parnrContrato
            glbSQL = glbSQL & "   AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = " & CType(pardtAnoContrato, Integer)
            glbSQL = glbSQL & "   AND E.CD_UNIDADE_GESTORA = " & CType(parUGContrato, Integer)
            glbSQL = glbSQL & "   AND E.TP_INSTRUMENTO_CONTRATUAL = 1"
            ' A nonzero addendum number also restricts the list to events whose NR_REGISTRO equals
            ' it.
            If parnrTermoAditivo <> 0 Then
                glbSQL = glbSQL & "   AND E.NR_REGISTRO = " & parnrTermoAditivo
            End If
        End If
        ' With a document type chosen, only events whose TCE event type has a remittance row for
        ' that document's TCE phase and attachment type are kept. A NULL modality or purpose on
        ' the remittance matches any process; otherwise it must equal the process's value in
        ' DATAVIEW_PROCESSOLICITATORIO_RS.
        If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 Then
            glbSQL = glbSQL & " AND E.FK_TIPO_EVENTO_TCE IN (SELECT R.FK_TIPO_EVENTO_TCE "
            glbSQL = glbSQL & "                                FROM REMESSAS_DOCUMENTOS_TCE R "
            glbSQL = glbSQL & "                               INNER JOIN TIPO_DOCUMENTO_ANEXO T "
            glbSQL = glbSQL & "                                       ON T.CD_TIPO_DOCUMENTO = " & glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger
            glbSQL = glbSQL & "                                      AND T.FK_FASE_TCE = R.FK_FASE_TCE "
            glbSQL = glbSQL & "                                      AND T.FK_TIPO_DOCUMENTO_ANEXO_TCE = R.FK_TIPO_DOCUMENTO_ANEXO_TCE "
            glbSQL = glbSQL & "                               INNER JOIN DATAVIEW_PROCESSOLICITATORIO_RS D "
            glbSQL = glbSQL & "                                       ON D.dtAnoProcesso = E.DT_ANO_PROCESSO "
            glbSQL = glbSQL & "                                      AND D.nrProcesso = E.NR_PROCESSO "
            glbSQL = glbSQL & "                                      AND (R.FK_MODALIDADE_TCE IS NULL OR D.FK_MODALIDADE_TCE = R.FK_MODALIDADE_TCE) "
            glbSQL = glbSQL & "                                      AND (R.FK_FINALIDADE_PROCESSO_TCE IS NULL OR D.FK_FINALIDADE_PROCESSO_TCE = R.FK_FINALIDADE_PROCESSO_TCE) "
            glbSQL = glbSQL & "                             ) "
        End If
        ' Configura SQL de conexão com o banco de dados
        glbConnect = glbDataBaseODBC.Connect

        ' Configura a mensagem que vai aparecer caso a consulta não encontre nenhum dado
        If glbSistema.Modulo = enuModulo.Contratos Then
            glbMensagemConsulta = "Não há Evento cadastrado para o Tipo informado." & vbCrLf & "Acesse o módulo Processo \ Instrumento Contratual \ Evento."
        Else
            glbMensagemConsulta = "Não há Evento cadastrado para o Tipo informado." & vbCrLf & "Acesse o módulo Processos \ Processo \ Menu Auxiliar \ Evento."
        End If

        ' Same width rule as the document-type lookup: set only when ConsultaBancoDados has no
        ' value.
        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
            'Configura o tamanho da consulta
            frmConsultaTabela.Width = 9000
        End If

        ' Rotina que faz uma consulta para o usuário escolher um arquivo da lista
        supConsultaTabela("", Nothing)

    End Sub

    ''' <summary>
    ''' Returns a Boolean inside an Object: True when an event with this PKID belongs to the given
    ''' process year and number and, if a document type is chosen, passes the same remittance
    ''' compatibility filter as the event lookup.
    ''' </summary>
    Public Function funValidaEvento(pardtAnoProcesso As Short, parNrProcesso As Int32, parFK_EVENTO As Int32) As Object
        Dim resultado As Object
        Dim strSQL As String = ""
        Dim rst As New clsContainer

        Try
            strSQL = "SELECT E.PKID, TIPO_EVENTO_TCE.CD_TIPO_EVENTO_TCE,"
            strSQL = strSQL & " FASE_TCE.CD_FASE_TCE"
            strSQL = strSQL & " FROM EVENTO E "
            strSQL = strSQL & " INNER JOIN TIPO_EVENTO_TCE"
            strSQL = strSQL & "     ON E.FK_TIPO_EVENTO_TCE = TIPO_EVENTO_TCE.PKID"
            strSQL = strSQL & " INNER JOIN FASE_TCE"
            strSQL = strSQL & "     ON FASE_TCE.PKID = E.FK_FASE_TCE"
            strSQL = strSQL & " WHERE E.DT_ANO_PROCESSO = " & pardtAnoProcesso
            strSQL = strSQL & " AND E.NR_PROCESSO = " & parNrProcesso
            strSQL = strSQL & " AND E.PKID = " & parFK_EVENTO
            ' This subquery matches the one in subConsultaEventoTCERS, so an event passes here
            ' only if that lookup would have listed it.
            If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 Then
                strSQL = strSQL & " AND E.FK_TIPO_EVENTO_TCE IN (SELECT R.FK_TIPO_EVENTO_TCE "
                strSQL = strSQL & "                                FROM REMESSAS_DOCUMENTOS_TCE R "
                strSQL = strSQL & "                               INNER JOIN TIPO_DOCUMENTO_ANEXO T "
                strSQL = strSQL & "                                       ON T.CD_TIPO_DOCUMENTO = " & glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger
                strSQL = strSQL & "                                      AND T.FK_FASE_TCE = R.FK_FASE_TCE "
                strSQL = strSQL & "                                      AND T.FK_TIPO_DOCUMENTO_ANEXO_TCE = R.FK_TIPO_DOCUMENTO_ANEXO_TCE "
                strSQL = strSQL & "                               INNER JOIN DATAVIEW_PROCESSOLICITATORIO_RS D "
                strSQL = strSQL & "                                       ON D.dtAnoProcesso = E.DT_ANO_PROCESSO "
                strSQL = strSQL & "                                      AND D.nrProcesso = E.NR_PROCESSO "
                strSQL = strSQL & "                                      AND (R.FK_MODALIDADE_TCE IS NULL OR D.FK_MODALIDADE_TCE = R.FK_MODALIDADE_TCE) "
                strSQL = strSQL & "                                      AND (R.FK_FINALIDADE_PROCESSO_TCE IS NULL OR D.FK_FINALIDADE_PROCESSO_TCE = R.FK_FINALIDADE_PROCESSO_TCE) "
                strSQL = strSQL & "                             ) "
            End If
            rst.LoadFromSQL(strSQL, Nothing, 0, False)
            ' Any matching row means valid; the event PKID makes more than one row unlikely, but
            ' any count above zero counts.
            resultado = (rst.Count > 0)
            rst = Nothing
        Catch ex As Exception
            ' A failed query shows the translated error message instead of returning a value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

        Return resultado
    End Function

    'Rotina que carrega o grid
    Public Sub subCarregaGridDocumentos()
        ' Errors jump to trata and show a message; the grid may then be left cleared.
        On Error GoTo trata
        'Limpa todas as linhas do grid
        trgDocumentos.Clear()
        ' Clears and refreshes the documents grid first, so stale rows never stay when there is no
        ' entity.
        trgDocumentos.Refresh(0)
        ' Only when the entity list has rows is the Adiciona button enabled and the documents
        ' read.
        If glfEntidade.Count > 0 Then 'Habilita botão de adição
            sbbButtonBar.ButtonEnabled("Adiciona") = True
            'Executa a leitura dos itens do levantamento / Processo
            glfEntidade.Index = trgFases.RowIndex
            ' A row index of 0 from trgFases is mapped to the first entity record, so reading
            ' always has a current record.
            If glfEntidade.Index = 0 Then glfEntidade.Index = 1
            ' Leitura receives the entity's cdTipo, which selects which documents are loaded.
            Leitura(glfEntidade.FieldByName("cdTipo").AsInteger)
            ' Column 7 of the documents grid can be edited only when cdTipo is 2; every other type
            ' locks it.
            If glfEntidade.FieldByName("cdTipo").AsInteger = 2 Then
                trgDocumentos.ColumnEditable(7) = True
            Else
                trgDocumentos.ColumnEditable(7) = False
            End If
        End If
        ' The select-all picture is reset to unchecked on every reload, even when no entity rows
        ' exist.
        picSeleciona.Picture = picunChecked.Picture
        'Se ocorrer erro trata ele
trata:
        ' Also reached on the normal path; a message shows only when Err.Number is nonzero.
        If Err.Number <> 0 Then supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    Private Sub trgFases_RowChange() Handles trgFases.RowChange
        ' Index 0 is skipped, so the grid reloads only when an actual phase row is current.
        If trgFases.RowIndex > 0 Then
            Call subCarregaGridDocumentos()
        End If
    End Sub

    Private Function ValidaTipoAnexoTCExModalidade(parTipoAnexo As Integer) As Boolean
        ' The trata label sits inside the Else branch, so a runtime error jumps there, shows the
        ' message, and the function returns False.
        On Error GoTo trata
        Dim rst As New clsContainer

        ' False by default, so a failed load, an error or an unlisted type all reject the
        ' attachment type.
        ValidaTipoAnexoTCExModalidade = False

        ' Uses the same SQL as the RS document-type lookup, so a type is valid exactly when it
        ' would appear in that list.
        If (rst.LoadFromSQL(funMontaSQLTiposAnexoTCERS(), Nothing, 0, False)) Then
            ' Locate gives True when any returned row has this CD_TIPO_DOCUMENTO.
            ValidaTipoAnexoTCExModalidade = rst.Locate("CD_TIPO_DOCUMENTO", parTipoAnexo)
        Else
' Both a load that returns False and a runtime error reach this message.
trata:
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End If
        rst = Nothing

    End Function

    ''' <summary>
    ''' Builds a UNION of two lists: document types tied to a TCE phase that have remittance rows,
    ''' and document types with no TCE phase. The second list carries '' and 0 in the phase columns
    ''' so both parts share the same five columns.
    ''' </summary>
    Private Function funMontaSQLTiposAnexoTCERS() As String
        ' Configura a consulta SQL 
        Dim strSQL As String
        strSQL = " SELECT DISTINCT CD_TIPO_DOCUMENTO, DS_TIPO_DOCUMENTO, DS_EXTENSAO, DS_FASE_TCE, R.FK_FASE_TCE "
        strSQL += "  FROM  TIPO_DOCUMENTO_ANEXO T "
        strSQL += " INNER JOIN FASE_TCE ON T.FK_FASE_TCE = FASE_TCE.PKID "
        strSQL += " INNER JOIN REMESSAS_DOCUMENTOS_TCE R"
        strSQL += "         ON R.FK_FASE_TCE = T.FK_FASE_TCE"
        strSQL += "        AND R.FK_TIPO_DOCUMENTO_ANEXO_TCE = T.FK_TIPO_DOCUMENTO_ANEXO_TCE"
        ' In phase 2 the remittance must also match a MODALIDADE row built from the entity's
        ' process type, modality and each flag, so only attachments sent for that exact kind of
        ' procedure are listed.
        If (glfAnexos.FieldByName("CD_FASE").AsInteger = 2) Then
            strSQL += " INNER JOIN MODALIDADE M ON M.FK_MODALIDADE_TCE = R.FK_MODALIDADE_TCE "
            strSQL += "                        AND M.CD_TIPO_PROCESSO = " & CType(glfEntidade.FieldByName("cdTipoProcesso").AsInteger, Integer)
            strSQL += "                        AND M.CD_TIPO_MODALIDADE = " & CType(glfEntidade.FieldByName("cdTipoModalidade").AsInteger, Integer)
            strSQL += "                        AND M.FL_CREDENCIAMENTO = " & CType(glfEntidade.FieldByName("inCredenciamento").AsInteger, Integer)
            strSQL += "                        AND M.FL_REGISTRO_PRECO = " & CType(glfEntidade.FieldByName("inRegistroPreco").AsInteger, Integer)
            strSQL += "                        AND M.FL_PREGAO_ELETRONICO = " & CType(glfEntidade.FieldByName("inPregaoEletronico").AsInteger, Integer)
            strSQL += "                        AND M.FL_CONCESSAO = " & CType(glfEntidade.FieldByName("idConcessao").AsInteger, Integer)
            strSQL += "                        AND M.FL_ELETRONICA = " & CType(glfEntidade.FieldByName("IN_ELETRONICA").AsInteger, Integer)
            strSQL += "                        AND M.ID_LEI_LICITACAO = " & CType(glfEntidade.FieldByName("ID_LEI_LICITACAO").AsInteger, Integer)
        End If


        ' Same parent-phase filter as the non-RS lookup in subConsultaTiposAnexo.
        If glfAnexos.FieldByName("CD_FASE").AsInteger > 0 Then
            strSQL = strSQL & "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE "
            strSQL = strSQL & "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TPPai ON TPPai.PKID = TP.FK_FASE_PAI "
            strSQL = strSQL & " WHERE TPPai.CD_FASE IN "
            Select Case glfAnexos.FieldByName("CD_FASE").AsInteger
                Case 1 'Pré Licitatório
                    strSQL = strSQL & "(1)"
                Case 2 'Licitatório
                    strSQL = strSQL & "(11,23)"
                Case 4 'Contrato
                    strSQL = strSQL & "(50)"
                Case 3 'Aditivo
                    strSQL = strSQL & "(50)"
                Case 63 'Atividade / Finalidade
                    strSQL = strSQL & "(62)"
                Case 64 'Meta / Unidade de Medida
                    strSQL = strSQL & "(62)"
                Case 65 'Sub Projeto / Tipo de Convênio
                    strSQL = strSQL & "(62)"
            End Select

            ' When the attachment is already tied to an event, only document types with a
            ' remittance row matching that event's TCE phase and event type are kept.
            If glfAnexos.FieldByName("FK_EVENTO").AsInteger > 0 Then
                strSQL += " AND EXISTS (SELECT TOP 1 1  "
                strSQL += "               FROM REMESSAS_DOCUMENTOS_TCE R "
                strSQL += "              INNER JOIN EVENTO E "
                strSQL += "                 ON E.PKID = " & glfAnexos.FieldByName("FK_EVENTO").AsInteger
                strSQL += "                AND E.FK_FASE_TCE = R.FK_FASE_TCE "
                strSQL += "                AND E.FK_TIPO_EVENTO_TCE = R.FK_TIPO_EVENTO_TCE "
                strSQL += "              WHERE T.FK_FASE_TCE = R.FK_FASE_TCE "
                strSQL += "                AND T.FK_TIPO_DOCUMENTO_ANEXO_TCE = R.FK_TIPO_DOCUMENTO_ANEXO_TCE "
                strSQL += "            ) "
            End If
        End If

        ' UNION also drops rows that repeat across the two parts.
        strSQL += " UNION "
        'Este Union mostra os documentos de acordo com a fase
        strSQL += " SELECT DISTINCT CD_TIPO_DOCUMENTO, DS_TIPO_DOCUMENTO, DS_EXTENSAO, '' AS DS_FASE_TCE, 0 AS FK_FASE_TCE "
        strSQL += "   FROM TIPO_DOCUMENTO_ANEXO T "
        strSQL += "   LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDAT"
        strSQL += "     ON TDAT.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_TCE"
        If glfAnexos.FieldByName("CD_FASE").AsInteger > 0 Then
            strSQL = strSQL & "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE "
            strSQL = strSQL & "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TPPai ON TPPai.PKID = TP.FK_FASE_PAI "
            strSQL = strSQL & " WHERE TPPai.CD_FASE IN "
            Select Case glfAnexos.FieldByName("CD_FASE").AsInteger
                Case 1 'Pré Licitatório
                    strSQL = strSQL & "(1)"
                Case 2 'Licitatório
                    strSQL = strSQL & "(11,23)"
                Case 4 'Contrato
                    strSQL = strSQL & "(50)"
                Case 3 'Aditivo
                    strSQL = strSQL & "(50)"
                Case 63 'Atividade / Finalidade
                    strSQL = strSQL & "(62)"
                Case 64 'Meta / Unidade de Medida
                    strSQL = strSQL & "(62)"
                Case 65 'Sub Projeto / Tipo de Convênio
                    strSQL = strSQL & "(62)"
            End Select
            ' Adds to the phase WHERE clause so that only document types with no TCE phase are
            ' listed.
            strSQL += "  AND FK_FASE_TCE IS NULL "
        Else
            strSQL += "  WHERE FK_FASE_TCE IS NULL "
        End If
        ' Keeps types whose TCE attachment type has no state, or matches the municipality's
        ' country and state; a type with no TCE link has a NULL TDAT.CD_UF after the LEFT JOIN and
        ' so always passes.
        strSQL += "    AND (TDAT.CD_UF IS NULL OR (TDAT.CD_PAIS = " & CType(glbPrefeitura.cdPais, Integer) & " AND TDAT.CD_UF = " & CType(glbPrefeitura.cdUF, Integer) & "))"

        ' The ORDER BY applies to the whole UNION: rows are sorted by phase id, then by
        ' description, and the second part's rows all carry 0.
        strSQL += "  ORDER BY FK_FASE_TCE, DS_TIPO_DOCUMENTO "

        Return strSQL
    End Function

    'Função para retorno do tipo de evento do tce do tipo de documento
    Private Function funRetornaTipoEventoTCETipoDocumento(parcdTipoDocumento As Int32) As Int32
        Dim strSQL As String = ""
        Dim rst As New clsContainer

        On Error GoTo trata

        ' 0 means "no TCE event type found", which is also what a failed load or an error returns.
        funRetornaTipoEventoTCETipoDocumento = 0

        strSQL = "  SELECT FK_TIPO_EVENTO_TCE "
        strSQL += "  FROM REMESSAS_DOCUMENTOS_TCE R "
        strSQL += " INNER JOIN TIPO_DOCUMENTO_ANEXO T ON T.FK_TIPO_DOCUMENTO_ANEXO_TCE = R.FK_TIPO_DOCUMENTO_ANEXO_TCE "
        strSQL += "                                  AND T.FK_FASE_TCE = R.FK_FASE_TCE "
        ' Phase 2 adds the same modality match as funMontaSQLTiposAnexoTCERS, so the event type
        ' found agrees with the document types listed there.
        If (glfAnexos.FieldByName("CD_FASE").AsInteger = 2) Then
            strSQL += " INNER JOIN MODALIDADE M ON M.FK_MODALIDADE_TCE = R.FK_MODALIDADE_TCE "
            strSQL += "                        AND M.CD_TIPO_PROCESSO = " & CType(glfEntidade.FieldByName("cdTipoProcesso").AsInteger, Integer)
            strSQL += "                        AND M.CD_TIPO_MODALIDADE = " & CType(glfEntidade.FieldByName("cdTipoModalidade").AsInteger, Integer)
            strSQL += "                        AND M.FL_CREDENCIAMENTO = " & CType(glfEntidade.FieldByName("inCredenciamento").AsInteger, Integer)
            strSQL += "                        AND M.FL_REGISTRO_PRECO = " & CType(glfEntidade.FieldByName("inRegistroPreco").AsInteger, Integer)
            strSQL += "                        AND M.FL_PREGAO_ELETRONICO = " & CType(glfEntidade.FieldByName("inPregaoEletronico").AsInteger, Integer)
            strSQL += "                        AND M.FL_CONCESSAO = " & CType(glfEntidade.FieldByName("idConcessao").AsInteger, Integer)
            strSQL += "                        AND M.FL_ELETRONICA = " & CType(glfEntidade.FieldByName("IN_ELETRONICA").AsInteger, Integer)
            strSQL += "                        AND M.ID_LEI_LICITACAO = " & CType(glfEntidade.FieldByName("ID_LEI_LICITACAO").AsInteger, Integer)
        End If
        strSQL += " WHERE T.CD_TIPO_DOCUMENTO = " & parcdTipoDocumento

        'Retarna o Rst
        If rst.LoadFromSQL(strSQL, Nothing, 0, False) Then
            ' No remittance matches: the 0 default stays and trata is skipped.
            If rst.EOF Then
                Exit Function
            End If

            ' If several remittances match, only the first row's event type is returned.
            funRetornaTipoEventoTCETipoDocumento = rst.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger
        End If
        'Se ocorrer erro trata ele


trata:
        ' Reached on the normal path too; a message is shown only when an error occurred.
        If Err.Number <> 0 Then supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function


#End Region 'Areas de funções e rotinas escritas conforme necessidades de validações 

End Class
