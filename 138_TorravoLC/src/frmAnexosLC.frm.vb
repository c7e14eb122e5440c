' Builds and checks the attachments screen of a procurement record, working from module-level
' fields (glfNrProcesso, glfDtAnoProcesso, glfNrRequisicao, glfDtAnoRequisicao, glfOrigemChamada)
' that AmbienteIntegrado fills from a pipe-separated parameter string before it shows the form and
' loads the phase grid. subCarregaGridFases turns those fields into one SQL query whose rows
' become the phases listed in trgFases. Before an attachment is kept, ValidaFaseProcesso runs a
' chain of checks and stops at the first failure: the document type must exist, its parent phase
' must match the selected phase, the file extension must be allowed, and for RS the type must fit
' the process modality. The remaining functions are lookups that return an empty string or 0 when
' nothing is found, and they show an error message when the load fails.
Option Strict Off
Option Explicit On
Imports System
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports SUControls.SUGeneral
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports SUControls.SUMasks
Imports [AS].Comum.modXLIB
Imports VBLibrary.modAmbiente
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SSTab

Partial Public Class frmAnexosLC
	Inherits SUControls.SUForm
	
    ''' <summary>
    ''' Fills glfEntidade with one row per phase and sizes trgFases to match. Every branch of the
    ''' UNION ALL selects the same 24 columns in the same order, with literal 0 placeholders for
    ''' values a branch does not have. The database needs this to combine the selects, and the grid
    ''' reads each row by the same column names whatever its kind.
    ''' </summary>
    Private Sub subCarregaGridFases()
        Dim mvntSQL As String = ""
        Try

            ' Origin 0 loads the whole tree of a licitatory process: its requisitions (cdTipo 1),
            ' the process itself (2), its contracts (3), and their amendments or apostilles (4).
            ' Any other origin loads only the single requisition row taken from the requisition
            ' fields.
            If glfOrigemChamada = 0 Then
                'Defini as Fases
                mvntSQL = "SELECT 'Requisição' AS Tipo  "
                mvntSQL = mvntSQL + "   ,1 AS cdTipo  "
                mvntSQL = mvntSQL + "   ,PROCESSOPESQUISA.dtExpedicao AS Data  "
                mvntSQL = mvntSQL + "   ,dsPesquisa AS Descricao  "
                mvntSQL = mvntSQL + "   ,PROCESSOPESQUISA.cdUnidadeGestora AS UG  "
                mvntSQL = mvntSQL + "   ,dtAnoPesquisa AS dtAnoPesquisa  "
                mvntSQL = mvntSQL + "   ,nrPesquisa AS nrPesquisa  "
                mvntSQL = mvntSQL + "   ,PROCESSOPESQUISA.dtAnoProcesso AS dtAnoProcesso  "
                mvntSQL = mvntSQL + "   ,PROCESSOPESQUISA.nrProcesso AS nrProcesso  "
                ' Process attributes are repeated on every row kind, so a row from any phase
                ' carries the modality, registry-price and law flags of its parent process.
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoProcesso "
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoModalidade "
                mvntSQL += "   ,PROCESSOLICITATORIO.inCredenciamento "
                mvntSQL += "   ,PROCESSOLICITATORIO.inRegistroPreco "
                mvntSQL += "   ,PROCESSOLICITATORIO.inPregaoEletronico "
                mvntSQL += "   ,PROCESSOLICITATORIO.idConcessao "
                mvntSQL += "   ,PROCESSOLICITATORIO.ID_LEI_LICITACAO "
                ' Contract key columns are 0 on requisition and process rows, and nrTermoAditivo
                ' is 0 on every row that is not an amendment.
                mvntSQL = mvntSQL + "   ,0 AS nrContrato  "
                mvntSQL = mvntSQL + "   ,0 AS tpContrato  "
                mvntSQL = mvntSQL + "   ,0 AS ugContrato  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoContrato  "
                mvntSQL = mvntSQL + "   ,0 AS nrTermoAditivo  "
                mvntSQL += "   ,0 AS IN_ELETRONICA "
                ' The inner join limits requisitions to the ones that have a matching process, and
                ' the WHERE clause keeps only those linked to the current process number and year.
                mvntSQL = mvntSQL + " FROM PROCESSOPESQUISA  "
                mvntSQL += " INNER JOIN PROCESSOLICITATORIO "
                mvntSQL += "    ON PROCESSOLICITATORIO.dtAnoProcesso = PROCESSOPESQUISA.dtAnoProcesso "
                mvntSQL += "   AND PROCESSOLICITATORIO.nrProcesso = PROCESSOPESQUISA.nrProcesso "
                mvntSQL = mvntSQL + " WHERE PROCESSOPESQUISA.dtAnoProcesso = " & CStr(glfDtAnoProcesso)
                mvntSQL = mvntSQL + "   AND PROCESSOPESQUISA.nrProcesso = " & CStr(glfNrProcesso)
                mvntSQL = mvntSQL + "   "
                ' UNION ALL keeps duplicates and does no sort, so the order of rows is whatever
                ' the database returns for the combined selects.
                mvntSQL = mvntSQL + " UNION ALL  "
                mvntSQL = mvntSQL + "   "
                mvntSQL = mvntSQL + " SELECT 'Processo Licitatório' AS Tipo  "
                mvntSQL = mvntSQL + "   ,2 AS cdTipo  "
                mvntSQL = mvntSQL + "   ,dtExpedicao AS Data  "
                mvntSQL = mvntSQL + "   ,dsObjeto AS Descricao  "
                mvntSQL = mvntSQL + "   ,cdUnidadeGestora AS UG  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoPesquisa  "
                mvntSQL = mvntSQL + "   ,0 AS nrPesquisa  "
                mvntSQL = mvntSQL + "   ,dtAnoProcesso AS dtAnoProcesso  "
                mvntSQL = mvntSQL + "   ,nrProcesso AS nrProcesso  "
                mvntSQL += "   ,cdTipoProcesso "
                mvntSQL += "   ,cdTipoModalidade "
                mvntSQL += "   ,inCredenciamento "
                mvntSQL += "   ,inRegistroPreco "
                mvntSQL += "   ,inPregaoEletronico "
                mvntSQL += "   ,idConcessao "
                mvntSQL += "   ,ID_LEI_LICITACAO "
                mvntSQL = mvntSQL + "   ,0 AS nrContrato  "
                mvntSQL = mvntSQL + "   ,0 AS tpContrato  "
                mvntSQL = mvntSQL + "   ,0 AS ugContrato  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoContrato  "
                mvntSQL = mvntSQL + "   ,0 AS nrTermoAditivo  "
                mvntSQL += "   ,PC.IN_ELETRONICA "
                mvntSQL = mvntSQL + " FROM PROCESSOLICITATORIO  "
                ' The complement table is left-joined, so a process with no complement row still
                ' appears, with IN_ELETRONICA as NULL. This is the only branch that reads that
                ' flag; the others return 0.
                mvntSQL += " LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID) "
                mvntSQL = mvntSQL + " WHERE dtAnoProcesso = " & CStr(glfDtAnoProcesso)
                mvntSQL = mvntSQL + "   And nrProcesso = " & CStr(glfNrProcesso)
                mvntSQL = mvntSQL + "   "
                mvntSQL = mvntSQL + " UNION ALL  "
                mvntSQL = mvntSQL + "   "
                ' The leading spaces in the Tipo labels ('   Contrato', '      Apostila') indent
                ' contracts and amendments under the process when the grid shows the text.
                mvntSQL = mvntSQL + " Select '   Contrato' AS Tipo  "
                mvntSQL = mvntSQL + "   ,3 AS cdTipo  "
                mvntSQL = mvntSQL + "   ,I.dtInstrumentoContratual AS Data  "
                ' The description is built in SQL as the text "Contrato do Fornecedor " followed
                ' by the contract number, " - ", and the contract year. A contract numbered 15
                ' shows as "Contrato do Fornecedor 15 - " plus its year.
                mvntSQL = mvntSQL + "   ,'Contrato do Fornecedor ' + CAST(I.nrInstrumentoContratual AS VARCHAR(6)) + ' - ' + CAST(I.dtAnoInstrumentoContratual AS VARCHAR(4)) AS Descricao  "
                mvntSQL = mvntSQL + "   ,I.cdUnidadeGestora AS UG  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoPesquisa  "
                mvntSQL = mvntSQL + "   ,0 AS nrPesquisa  "
                mvntSQL = mvntSQL + "   ,I.dtAnoProcesso AS dtAnoProcesso  "
                mvntSQL = mvntSQL + "   ,I.nrProcesso AS nrProcesso  "
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoProcesso "
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoModalidade "
                mvntSQL += "   ,PROCESSOLICITATORIO.inCredenciamento "
                mvntSQL += "   ,PROCESSOLICITATORIO.inRegistroPreco "
                mvntSQL += "   ,PROCESSOLICITATORIO.inPregaoEletronico "
                mvntSQL += "   ,PROCESSOLICITATORIO.idConcessao "
                mvntSQL += "   ,PROCESSOLICITATORIO.ID_LEI_LICITACAO "
                mvntSQL = mvntSQL + "   ,I.nrInstrumentoContratual AS nrContrato  "
                mvntSQL = mvntSQL + "   ,I.tpInstrumentoContratual AS tpContrato  "
                mvntSQL = mvntSQL + "   ,I.cdUnidadeGestora AS ugContrato      "
                mvntSQL = mvntSQL + "   ,I.dtAnoInstrumentoContratual AS dtAnoContrato  "
                mvntSQL = mvntSQL + "   ,0 AS nrTermoAditivo  "
                mvntSQL += "   ,0 AS IN_ELETRONICA "
                mvntSQL = mvntSQL + " FROM INSTRUMENTOCONTRATUAL I  "
                mvntSQL += " INNER JOIN PROCESSOLICITATORIO "
                mvntSQL += "    ON PROCESSOLICITATORIO.dtAnoProcesso = I.dtAnoProcesso "
                mvntSQL += "   AND PROCESSOLICITATORIO.nrProcesso = I.nrProcesso "
                mvntSQL = mvntSQL + " WHERE I.dtAnoProcesso = " & CStr(glfDtAnoProcesso)
                mvntSQL = mvntSQL + "   AND I.nrProcesso = " & CStr(glfNrProcesso)
                ' Only contract instruments of type 1 are listed. The amendment branch below
                ' applies the same filter, so an amendment only appears under a contract that is
                ' shown.
                mvntSQL = mvntSQL + "   AND I.tpInstrumentoContratual = 1  "
                mvntSQL = mvntSQL + "   "
                mvntSQL = mvntSQL + " UNION ALL  "
                mvntSQL = mvntSQL + "   "
                ' TP_ALTERACAO_CONTRATUAL 'A' labels the row as an apostille, and any other value,
                ' NULL included, labels it as a termo aditivo. The description below uses the same
                ' rule.
                mvntSQL += " SELECT CASE WHEN TP_ALTERACAO_CONTRATUAL = 'A' THEN '      Apostila' "
                mvntSQL += "             ELSE '      Termo Aditivo' "
                mvntSQL += "             END AS Tipo "
                mvntSQL = mvntSQL + "   ,4 AS cdTipo  "
                mvntSQL = mvntSQL + "   ,TERMOADITIVO.dtTermoAditivo AS Data  "
                mvntSQL += "   , CASE WHEN TP_ALTERACAO_CONTRATUAL = 'A' "
                mvntSQL += "          THEN 'Apostila do Contrato ' + CAST(TERMOADITIVO.nrInstrumentoContratual AS VARCHAR(6)) + ' - ' + CAST(TERMOADITIVO.dsTermoAditivo AS VARCHAR(50)) "
                mvntSQL += "          ELSE 'Termo Aditivo do Contrato ' + CAST(TERMOADITIVO.nrInstrumentoContratual AS VARCHAR(6)) + ' - ' + CAST(TERMOADITIVO.dsTermoAditivo AS VARCHAR(50)) "
                mvntSQL += "          END AS Descricao "
                mvntSQL = mvntSQL + "   ,TERMOADITIVO.cdUnidadeGestora AS UG  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoPesquisa  "
                mvntSQL = mvntSQL + "   ,0 AS nrPesquisa  "
                mvntSQL = mvntSQL + "   ,I.dtAnoProcesso AS dtAnoProcesso  "
                mvntSQL = mvntSQL + "   ,I.nrProcesso AS nrProcesso  "
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoProcesso "
                mvntSQL += "   ,PROCESSOLICITATORIO.cdTipoModalidade "
                mvntSQL += "   ,PROCESSOLICITATORIO.inCredenciamento "
                mvntSQL += "   ,PROCESSOLICITATORIO.inRegistroPreco "
                mvntSQL += "   ,PROCESSOLICITATORIO.inPregaoEletronico "
                mvntSQL += "   ,PROCESSOLICITATORIO.idConcessao "
                mvntSQL += "   ,PROCESSOLICITATORIO.ID_LEI_LICITACAO "
                mvntSQL = mvntSQL + "   ,I.nrInstrumentoContratual AS nrContrato  "
                mvntSQL = mvntSQL + "   ,I.tpInstrumentoContratual AS tpContrato  "
                mvntSQL = mvntSQL + "   ,I.cdUnidadeGestora AS ugContrato      "
                mvntSQL = mvntSQL + "   ,I.dtAnoInstrumentoContratual AS dtAnoContrato    "
                mvntSQL = mvntSQL + "   ,TERMOADITIVO.nrTermoAditivo AS nrTermoAditivo  "
                mvntSQL += "   ,0 AS IN_ELETRONICA "
                mvntSQL = mvntSQL + " FROM INSTRUMENTOCONTRATUAL I  "
                mvntSQL += " INNER JOIN PROCESSOLICITATORIO "
                mvntSQL += "    ON PROCESSOLICITATORIO.dtAnoProcesso = I.dtAnoProcesso "
                mvntSQL += "   AND PROCESSOLICITATORIO.nrProcesso = I.nrProcesso "
                ' Amendments are matched to the contract by year, number and managing unit. The
                ' filter nrTermoAditivo > 0 discards the NULL rows the left join creates, so a
                ' contract with no amendments adds no type-4 row.
                mvntSQL = mvntSQL + " LEFT JOIN TERMOADITIVO ON TERMOADITIVO.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual  "
                mvntSQL = mvntSQL + "   AND TERMOADITIVO.nrInstrumentoContratual = I.nrInstrumentoContratual  "
                mvntSQL = mvntSQL + "   AND TERMOADITIVO.cdUnidadeGestora = I.cdUnidadeGestora  "
                mvntSQL = mvntSQL + " WHERE I.dtAnoProcesso = " & CStr(glfDtAnoProcesso)
                mvntSQL = mvntSQL + "   AND I.nrProcesso = " & CStr(glfNrProcesso)
                mvntSQL = mvntSQL + "   AND I.tpInstrumentoContratual = 1  "
                mvntSQL = mvntSQL + "   AND TERMOADITIVO.nrTermoAditivo > 0  "
            Else
                'Defini as Fases
                mvntSQL = "  SELECT 'Requisição' AS Tipo  "
                ' In requisition mode all process and contract columns are 0, because the row
                ' comes from PROCESSOPESQUISA alone.
                mvntSQL = mvntSQL + "   ,1 AS cdTipo  "
                mvntSQL = mvntSQL + "   ,dtExpedicao AS Data  "
                mvntSQL = mvntSQL + "   ,dsPesquisa AS Descricao  "
                mvntSQL = mvntSQL + "   ,cdUnidadeGestora AS UG  "
                mvntSQL = mvntSQL + "   ,dtAnoPesquisa AS dtAnoPesquisa  "
                mvntSQL = mvntSQL + "   ,nrPesquisa AS nrPesquisa  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoProcesso  "
                mvntSQL = mvntSQL + "   ,0 AS nrProcesso  "
                mvntSQL += "   ,0 AS cdTipoProcesso "
                mvntSQL += "   ,0 AS cdTipoModalidade "
                mvntSQL += "   ,0 AS inCredenciamento "
                mvntSQL += "   ,0 AS inRegistroPreco "
                mvntSQL += "   ,0 AS inPregaoEletronico "
                mvntSQL += "   ,0 AS idConcessao "
                mvntSQL += "   ,0 AS ID_LEI_LICITACAO "
                mvntSQL = mvntSQL + "   ,0 AS nrContrato  "
                mvntSQL = mvntSQL + "   ,0 AS tpContrato  "
                mvntSQL = mvntSQL + "   ,0 AS ugContrato  "
                mvntSQL = mvntSQL + "   ,0 AS dtAnoContrato  "
                mvntSQL = mvntSQL + "   ,0 AS nrTermoAditivo  "
                mvntSQL += "   ,0 AS IN_ELETRONICA "
                mvntSQL = mvntSQL + " FROM PROCESSOPESQUISA  "
                ' The requisition is found by its own year and number. The process fields are not
                ' used here and stay 0 in this mode.
                mvntSQL = mvntSQL + " WHERE dtAnoPesquisa = " & CStr(glfDtAnoRequisicao)
                mvntSQL = mvntSQL + "   AND nrPEsquisa = " & CStr(glfNrRequisicao)
            End If

            ' The key numbers are inserted straight into the SQL text with CStr, so they always
            ' arrive as numeric literals.
            Call glfEntidade.LoadFromSQL(mvntSQL, Nothing, 512)

            ' The grid row count changes only when at least one row came back. On an empty result,
            ' trgFases keeps the number of rows it already had.
            If Not glfEntidade.EOF Then
                Me.trgFases.Rows = glfEntidade.Count
                Me.trgFases.Refresh()
            End If

        Catch ex As Exception

            ' Any failure while building or loading the query is reported as a translated message
            ' and not raised further. The grid is then left as it was.
            Call supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Sub

    ''' <summary>
    ''' Checks that a document type belongs to the phase group expected for parCdFase and warns the
    ''' user when it does not. The check uses the CD_FASE of the parent of the type's phase, reached
    ''' through FK_FASE_PAI, not the type's own phase. Phases not listed in the Select are accepted
    ''' without a check.
    ''' </summary>
    Private Function ValidaGrupoFaseProcesso(ByVal parCdTipoFase As Object, ByVal parCdFase As Integer) As Boolean
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer

        'se Nao for documento da fase informa/valida o tipo de documento Requisição/Interna/Externa
        Try
            ' The result starts as True and each case only sets it to False, so an unlisted phase
            ' or a matching code returns True.
            ValidaGrupoFaseProcesso = True
            mvntSQL = "  SELECT   TPPai.DS_fase "
            mvntSQL = mvntSQL & ", TPPai.CD_FASE as Fase " & vbCrLf
            mvntSQL = mvntSQL & " FROM TIPO_DOCUMENTO_ANEXO AS T" & vbCrLf
            mvntSQL = mvntSQL & " LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE " & vbCrLf
            mvntSQL = mvntSQL & " LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TPPai ON TPPai.PKID = TP.FK_FASE_PAI" & vbCrLf
            ' parCdTipoFase is an Object joined to the SQL text as it is. Callers pass the numeric
            ' document type code.
            mvntSQL = mvntSQL & " WHERE T.CD_TIPO_DOCUMENTO = " & parCdTipoFase
            Call mvntEntidade.LoadFromSQL(mvntSQL)
            ' Each case compares the parent phase code with the code or codes it accepts. The
            ' warning names the type's actual parent phase from DS_Fase, so the user can see which
            ' group it belongs to.
            Select Case parCdFase
                Case enumFaseLC.REQUISICAO
                    If mvntEntidade.FieldByName("fase").AsInteger <> enumFaseLC.REQUISICAO Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase de Requisição. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If
                Case enumFaseLC.PROCESSO_INTERNO
                    ' The internal process phase accepts two parent codes, 11 and 23. Any other
                    ' code, for example 50, is rejected.
                    If mvntEntidade.FieldByName("fase").AsInteger <> 11 And mvntEntidade.FieldByName("Fase").AsInteger <> 23 Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase Interna ou Externa do Processo. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If
                Case enumFaseLC.ADITIVO_APOSTILA
                    If mvntEntidade.FieldByName("fase").AsInteger <> 50 Then
                        ' For RS the message also mentions the apostille. The accepted code, 50,
                        ' is the same either way.
                        If glbPrefeitura.UF = Global.[AS].Comum.enuUF.RS Then
                            Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase do Termo Aditivo/Apostila. ", vbExclamation)
                        Else
                            Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase do Termo Aditivo. ", vbExclamation)
                        End If
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If
                Case enumFaseLC.GERENCIA_CONTRATO
                    ' Contract management uses the same parent code, 50, as the amendment case.
                    ' The two cases differ only in the text shown.
                    If mvntEntidade.FieldByName("fase").AsInteger <> 50 Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase do Contrato. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If

                ' The three commission phases A, B and C share one rule: the parent phase code
                ' must be 62.
                Case enumFaseLC.COMISSAO_PROCESSO_A
                    If mvntEntidade.FieldByName("fase").AsInteger <> 62 Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase Comissão Julgadora. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If

                Case enumFaseLC.COMISSAO_PROCESSO_B
                    If mvntEntidade.FieldByName("fase").AsInteger <> 62 Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase Comissão Julgadora. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                        Exit Function
                    End If
                Case enumFaseLC.COMISSAO_PROCESSO_C
                    If mvntEntidade.FieldByName("fase").AsInteger <> 62 Then
                        Call supSMsgBox("O tipo informado corresponde à Fase do Processo - " & mvntEntidade.FieldByName("DS_Fase").AsString & vbCrLf & "Informe um Tipo de Anexo referente à fase Comissão Julgadora. ", vbExclamation)
                        ValidaGrupoFaseProcesso = False
                    End If

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function

    ''' <summary>
    ''' Runs the attachment checks in order and returns False at the first failure. Each check
    ''' reports its own problem, so the user sees only one message per attempt.
    ''' </summary>
    Private Function ValidaFaseProcesso(ByVal parcdTipoDocumento As Integer, ByVal parcdFaseLC As Integer) As Boolean
        Dim mvntFKTipoDocumento As Integer
        ValidaFaseProcesso = True

        ' subRetornaFKTipoDocumento returning 0 is treated as "type not found". The later checks
        ' are then skipped, so they always run against an existing type code.
        mvntFKTipoDocumento = subRetornaFKTipoDocumento(parcdTipoDocumento)

        If mvntFKTipoDocumento = 0 Then
            Call supSMsgBox("Tipo de Anexo não encontrado.", vbExclamation)
            ValidaFaseProcesso = False
            Exit Function
        End If

        ' The phase group check comes before the extension check. A type from the wrong phase is
        ' therefore reported as such, even when its extension would also fail.
        If Not ValidaGrupoFaseProcesso(parcdTipoDocumento, parcdFaseLC) Then
            ValidaFaseProcesso = False
            Exit Function
        End If

        ' ValidaExtensoesDoAnexo compares against the extension in the current glfAnexos row, so
        ' that row must already hold the file being attached.
        If Not ValidaExtensoesDoAnexo(parcdTipoDocumento) Then
            ValidaFaseProcesso = False
            Exit Function
        End If

        'Não pode gravar documentos Futuro para TCE_RS
        If glbPrefeitura.UF = Global.[AS].Comum.enuUF.RS Then
            ' This check runs only when glbPrefeitura.UF is RS. Here, unlike the checks above, the
            ' warning is shown by this method and not by the callee.
            If Not ValidaTipoAnexoTCExModalidade(parcdTipoDocumento) Then
                Call supSMsgBox("Tipo de Anexo não disponível para a Modalidade do Processo conforme definido pelo TCE-RS.", vbExclamation)
                ValidaFaseProcesso = False
                Exit Function
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns True when the current attachment's extension appears in the type's DS_EXTENSAO list,
    ''' or when that list is blank. Otherwise it shows the allowed extensions. Matching ignores
    ''' case, spaces and dots.
    ''' </summary>
    Private Function ValidaExtensoesDoAnexo(ByVal parCdTipoFase As Integer) As Boolean
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer
        Dim mvntExtensao() As String
        Dim I As Short
        Dim mvnvStringExtensao As String = ""

        Try


            ' The result starts as False, so a type with no row, a non-matching extension, or an
            ' exception all return False.
            ValidaExtensoesDoAnexo = False
            mvntSQL = " SELECT DS_EXTENSAO FROM TIPO_DOCUMENTO_ANEXO "
            mvntSQL = mvntSQL & "   WHERE CD_TIPO_DOCUMENTO = " & CStr(parCdTipoFase)
            Call mvntEntidade.LoadFromSQL(mvntSQL)

            'Se existir um tipo de documento
            If Not mvntEntidade.EOF Then
                'Se a extensão estiver em branco ou vazia, sempre permite
                mvnvStringExtensao = mvntEntidade.FieldByName("DS_EXTENSAO").AsString

                ' A blank or whitespace-only DS_EXTENSAO means no restriction. The method returns
                ' True at once, without reading the attachment.
                If Trim(mvnvStringExtensao) = "" Then
                    ValidaExtensoesDoAnexo = True
                    Exit Function
                Else
                    ' The list is normalised before the split. For example, ".pdf, .DOC" becomes
                    ' "pdf,DOC", which splits into "pdf" and "DOC". A file extension "doc" then
                    ' matches, because both sides are upper-cased.
                    mvnvStringExtensao = Replace(mvnvStringExtensao, " ", "")
                    mvnvStringExtensao = Replace(mvnvStringExtensao, ".", "")


                    'Caso Contrario, Quebra a string de extensoes,
                    mvntExtensao = Split6(mvnvStringExtensao, ",")
                    'compara cada extensão com a extensão do arquivo
                    For I = 0 To UBound6(mvntExtensao)
                        'caso a extensão for igual a do arquivo, permite salvar o anexo
                        If UCase(mvntExtensao(I)) = UCase(glfAnexos.FieldByName("DS_EXTENSAO").AsString) Then
                            ' The loop does not stop at the first match. Later entries cannot turn
                            ' the result back to False, so the outcome is the same.
                            ValidaExtensoesDoAnexo = True
                        End If
                    Next I
                End If
            End If

            'Se não existir um tipo de documento, nega
            If Not ValidaExtensoesDoAnexo Then
                ' The message shows the stored list, not the normalised one, with a space put
                ' before each dot. For example, ".pdf,.doc" is shown as " .pdf, .doc" after the
                ' colon.
                mvnvStringExtensao = mvntEntidade.FieldByName("DS_EXTENSAO").AsString
                mvnvStringExtensao = Replace(mvnvStringExtensao, ".", " .")
                Call supSMsgBox("Extensão não permitida para este Tipo de Anexo. As seguintes extensões são permitidas:" & mvnvStringExtensao, vbExclamation)
            End If
        Catch ex As Exception

            ' An exception shows a translated message and returns False, so the attachment is
            ' refused.
            Call supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function

    ''' <summary>
    ''' Entry point when the form is opened from another module. It reads the process, requisition
    ''' and routing key from parParametros, sets the origin and save mode, adjusts the layout for
    ''' requisition filtering, then shows the form and loads the phase grid.
    ''' </summary>
    Public Sub AmbienteIntegrado(ByVal parParametros As String, Optional ByVal parRegistro As VBLibrary.DAORecordset = Nothing)
        ''Retorna o Processo Licitatório Oficial que veio como parametro('nrProcesso|12| dtAnoProcesso|2002')
        Try
            ' All four keys are reset first. A key missing from the string stays 0, and nothing
            ' carries over from an earlier call on the same form.
            glfNrProcesso = 0
            glfDtAnoProcesso = 0
            glfNrRequisicao = 0
            glfDtAnoRequisicao = 0
            ' The string is read as alternating names and values separated by "|". For
            ' "nrProcesso|12|KEY|abc": J=0 finds nrProcesso and reads index 1 as 12, J=1 ("12")
            ' matches no name, and J=2 finds KEY and stores "abc" in _KeyRoteiro.
            If Trim(parParametros) <> "" Then
                Dim mvnvParam() As String
                Dim J As Short
                mvnvParam = Split6(parParametros, "|")
                For J = 0 To UBound6(mvnvParam)
                    ' Names are compared exactly, case included. An unknown name, or a value that
                    ' happens to equal a name, is handled the same way as any other entry.
                    Select Case mvnvParam(J)
                        Case "nrProcesso"
                            glfNrProcesso = CInt(mvnvParam(J + 1))
                        Case "dtAnoProcesso"
                            glfDtAnoProcesso = CShort(mvnvParam(J + 1))
                        Case "nrRequisicao"
                            glfNrRequisicao = CInt(mvnvParam(J + 1))
                        Case "dtAnoRequisicao"
                            glfDtAnoRequisicao = CShort(mvnvParam(J + 1))
                        Case "KEY"
                            _KeyRoteiro = mvnvParam(J + 1)
                    End Select
                Next J
            End If
            'Trata a origem da chamada,
            glfOrigemChamada = CInt(glbParametro)
            'Define que a Gravação da requisição será feita em Tempo de Execução
            glfMetodoGravacao = enuMetodoGravacao.BANCO
            ' The "Limpa" button is made enabled and visible on every call, whatever the origin.
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.sbbButtonBar.Buttons.Item("Limpa").Visible = True
            ' When the origin is requisition filtering, the screen is reduced to plain
            ' attachments. Process-related columns are hidden and the phases tab is removed, which
            ' fits the requisition-only query built in subCarregaGridFases.
            If glfOrigemChamada = enuOrigemChamada.FiltroRequsicao Then
                'Esconde as colunas Nullable e AnoProcesso
                Me.trgDocumentos.set_ColumnVisible(17, False)
                ' Columns are hidden by their fixed index, so these numbers must follow any change
                ' to the column order of trgDocumentos.
                Me.trgDocumentos.set_ColumnVisible(18, False)
                'Seta a Largura das Colunas
                Me.trgDocumentos.set_ColumnVisible(5, False)
                Me.trgDocumentos.set_ColumnWidth(8, 45)
                ' Tab 1 is hidden and tab 0 is renamed "Anexos", so only one tab is left in this
                ' mode.
                Me.tabPrincipal.set_TabVisible(1, False)
                'Renomeia a aba de Anexos e remove a Aba de Fases
                Me.tabPrincipal.set_TabCaption(0, "Anexos")
            End If
            ' The form is shown before the grid is loaded, and focus then moves to trgFases.
            ' glfOrigemChamada must already be set at this point, because subCarregaGridFases
            ' picks its query from it.
            Me.Show()
            Call subCarregaGridFases()
            Call supVoltaCampo(trgFases)
        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Sub

    ''' <summary>
    ''' Returns the DS_FASE of the document type's own phase, unlike ValidaGrupoFaseProcesso, which
    ''' uses the parent phase. It returns an empty string when the type has no row or no linked
    ''' phase.
    ''' </summary>
    Private Function funRetornaFaseTipoDocumento(ByVal parcdTipoDocumento As Integer) As String
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer

        On Error GoTo ErrorHandler
        funRetornaFaseTipoDocumento = ""
        mvntSQL = "  SELECT TP.DS_fase as ds_fase "
        mvntSQL = mvntSQL & " FROM TIPO_DOCUMENTO_ANEXO AS T " & vbCrLf
        mvntSQL = mvntSQL & " LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE " & vbCrLf
        mvntSQL = mvntSQL & " WHERE T.CD_TIPO_DOCUMENTO = " & parcdTipoDocumento
        ' A LoadFromSQL result of False is handled like a runtime error. It jumps to the handler,
        ' which shows a message and leaves the empty default result.
        If mvntEntidade.LoadFromSQL(mvntSQL) Then
            If mvntEntidade.EOF Then
                Exit Function
            Else
                funRetornaFaseTipoDocumento = mvntEntidade.FieldByName("ds_fase").AsString
            End If
        Else
            GoTo ErrorHandler
        End If
        Exit Function

ErrorHandler:
        Call supSMsgBox(supRetornaErroTraduzido(Err))
    End Function

    ''' <summary>
    ''' Returns the TCE phase description linked to the document type through FK_FASE_TCE. The left
    ''' join keeps the row even when no TCE phase is set, so the value read may be blank.
    ''' </summary>
    Private Function funRetornaFaseTCETipoDocumento(ByVal parcdTipoDocumento As Integer) As String
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer

        On Error GoTo ErrorHandler
        funRetornaFaseTCETipoDocumento = ""
        mvntSQL = "  SELECT FASE_TCE.DS_FASE_TCE AS DS_FASE_TCE "
        mvntSQL = mvntSQL & " FROM TIPO_DOCUMENTO_ANEXO AS T " & vbCrLf
        mvntSQL = mvntSQL & " LEFT JOIN FASE_TCE ON FASE_TCE.PKID = T.FK_FASE_TCE" & vbCrLf
        mvntSQL = mvntSQL & " WHERE T.CD_TIPO_DOCUMENTO = " & parcdTipoDocumento
        If mvntEntidade.LoadFromSQL(mvntSQL) Then
            If Not mvntEntidade.EOF Then
                funRetornaFaseTCETipoDocumento = mvntEntidade.FieldByName("DS_FASE_TCE").AsString
            End If
        Else
            GoTo ErrorHandler
        End If
        ' The container is released on both the normal path and the error path before the function
        ' returns.
        mvntEntidade = Nothing
        Exit Function

ErrorHandler:
        mvntEntidade = Nothing
        Call supSMsgBox(supRetornaErroTraduzido(Err))
    End Function

    ''' <summary>
    ''' Finds the EVENTO key for a contract amendment or apostille. It matches the managing unit,
    ''' contract year, contract number and amendment number, and returns 0 when nothing matches or
    ''' the amendment number is not positive.
    ''' </summary>
    Private Function funRetornaEventoTermoAditivo(ByVal parCD_UG As Integer, ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer, ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer, ByVal parNR_TERMO_ADITIVO As Integer) As Integer
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer

        On Error GoTo ErrorHandler
        funRetornaEventoTermoAditivo = 0
        ' Amendment numbers of 0 or below skip the query, so calls from non-amendment grid rows,
        ' where nrTermoAditivo is 0, return 0 without using the database.
        If parNR_TERMO_ADITIVO > 0 Then
            mvntSQL = "  SELECT E.PKID"
            mvntSQL = mvntSQL & " FROM EVENTO E " & vbCrLf
            mvntSQL = mvntSQL & " INNER JOIN TIPO_EVENTO_TCE T ON T.PKID = E.FK_TIPO_EVENTO_TCE" & vbCrLf
            mvntSQL = mvntSQL & " WHERE E.CD_UNIDADE_GESTORA = " & parCD_UG
            mvntSQL = mvntSQL & "   AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
            mvntSQL = mvntSQL & "   AND E.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
            mvntSQL = mvntSQL & "   AND E.TP_INSTRUMENTO_CONTRATUAL = " & enuTipoContrato.CONTRATO
            ' The amendment number is matched against NR_REGISTRO. The contract type is fixed to
            ' enuTipoContrato.CONTRATO, in line with the type-1-only filter of the phase grid.
            mvntSQL = mvntSQL & "   AND E.NR_REGISTRO = " & parNR_TERMO_ADITIVO
            ' Only events whose TCE type code is TAD or APO are accepted, which covers both
            ' amendments and apostilles.
            mvntSQL = mvntSQL & "   AND T.CD_TIPO_EVENTO_TCE IN ('TAD', 'APO') "
            ' When several events match, the PKID is read from the row the container is positioned
            ' on after loading.
            If mvntEntidade.LoadFromSQL(mvntSQL) Then
                If Not mvntEntidade.EOF Then
                    funRetornaEventoTermoAditivo = mvntEntidade.FieldByName("PKID").AsInteger
                End If
            Else
                GoTo ErrorHandler
            End If
        End If
        mvntEntidade = Nothing
        Exit Function

ErrorHandler:
        mvntEntidade = Nothing
        Call supSMsgBox(supRetornaErroTraduzido(Err))
    End Function

    ''' <summary>
    ''' Builds the label "description - code" for the TCE event type of an event key. It returns an
    ''' empty string for a key of 0 or below, such as the 0 that funRetornaEventoTermoAditivo
    ''' returns when no event was found.
    ''' </summary>
    Private Function funRetornaDescricaoEventoTCE(ByVal parFK_EVENTO As Integer) As String
        Dim mvntSQL As String = ""
        Dim mvntEntidade As New clsContainer

        On Error GoTo ErrorHandler
        funRetornaDescricaoEventoTCE = ""
        If parFK_EVENTO > 0 Then
            ' The label is joined in SQL. A description "Termo" with code "TAD" comes back as
            ' "Termo - TAD".
            mvntSQL = "  SELECT T.DS_TIPO_EVENTO_TCE + ' - ' + T.CD_TIPO_EVENTO_TCE AS DS_TIPO_EVENTO_TCE "
            mvntSQL = mvntSQL & " FROM EVENTO E " & vbCrLf
            mvntSQL = mvntSQL & " INNER JOIN TIPO_EVENTO_TCE T ON T.PKID = E.FK_TIPO_EVENTO_TCE" & vbCrLf
            mvntSQL = mvntSQL & " WHERE E.PKID = " & parFK_EVENTO
            ' As in the other lookups, a failed load goes to the error handler, and the result
            ' stays an empty string.
            If mvntEntidade.LoadFromSQL(mvntSQL) Then
                If Not mvntEntidade.EOF Then
                    funRetornaDescricaoEventoTCE = mvntEntidade.FieldByName("DS_TIPO_EVENTO_TCE").AsString
                End If
            Else
                GoTo ErrorHandler
            End If
        End If
        mvntEntidade = Nothing
        Exit Function

ErrorHandler:
        mvntEntidade = Nothing
        Call supSMsgBox(supRetornaErroTraduzido(Err))
    End Function

End Class
