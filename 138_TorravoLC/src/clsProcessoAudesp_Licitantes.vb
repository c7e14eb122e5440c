' Loads the suppliers taking part in one licitation process into an in-memory container, exposes
' the current row through properties, and writes changes back to the database. Inicializa fills
' glfDados with one row per PROPONENTE, joined to its process, its supplier, any saved
' PROCESSOAUDESP_LICITANTES row and any DESCLASSIFICACAO row, and derives a status code, a
' proposal count and a reason text. Callers move the shared cursor and edit the supplier,
' condition and reason of the current row. Delete and DeleteAll park rows that already exist in
' the database in glfItensExcluidos, and Grava later turns them into DELETEs. Grava also writes
' each row as an UPDATE or INSERT and copies the reason to the proponent or disqualification
' tables according to the status.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer
Imports SULibrary.enuContainerDataType
Imports [AS].Comum.modXLIB
Imports VBLibrary.VB6SpecialMethods

Public Class clsProcessoAudesp_Licitantes
    '---------------------------------------------------------------------------------------------------------------------------
    '   Membros Privados
    '---------------------------------------------------------------------------------------------------------------------------
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Key stamped onto rows created by Insert; it stays zero until Inicializa or Grava assigns it,
    ''' so one of them should run before Insert.
    ''' </summary>
    Private glfFK_ProcessoAudesp As Integer = 0

    ''' <summary>
    ''' Rows removed from glfDados that already had a database PKID; Grava issues a DELETE for each
    ''' one and then empties the list, and a successful Inicializa also empties it.
    ''' </summary>
    Private glfItensExcluidos As clsContainer = New clsContainer

    '---------------------------------------------------------------------------------------------------------------------------
    '   Métodos
    '---------------------------------------------------------------------------------------------------------------------------
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal pIndice As Integer)
            glfDados.Index = pIndice
        End Set
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        glfDados.Insert()
        ' Grava does not read this field back: it writes its own parameter as the key for every
        ' row. Grava also inserts any row whose PKID is not above zero.
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp

    End Sub

    Public Sub Delete()
        ' Only rows already saved (PKID > 0) are copied to the deleted list. A row added by Insert
        ' and never saved is simply dropped, because there is nothing in the database to delete.
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()

    End Sub

    Public Sub DeleteAll()
        ' Applies the same PKID > 0 rule as Delete to every row at once, through a filter
        ' expression, before the container is emptied.
        glfItensExcluidos.LoadFromContainer(glfDados, "PKID > 0", True)
        glfDados.DeleteAll()
    End Sub

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    Public ReadOnly Property PKID() As Integer
        Get
            ' Comes from L.PKID through a left join. A proponent with no saved link row therefore
            ' loads without a real key, and Grava treats any value not above zero as a row still
            ' to insert.
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property

    Public ReadOnly Property FK_PROCESSOAUDESP() As Integer
        Get
            FK_PROCESSOAUDESP = glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger
        End Get
    End Property

    Public Property CD_FORNECEDOR() As Integer
        Get
            CD_FORNECEDOR = glfDados.FieldByName("CD_FORNECEDOR").AsInteger
        End Get
        Set(ByVal pValor As Integer)
            glfDados.FieldByName("CD_FORNECEDOR").AsInteger = pValor
        End Set
    End Property

    Public Property CD_CONDICAO() As Short
        Get
            ' CShort narrows the stored integer, so a value outside the Short range raises an
            ' overflow error instead of being truncated.
            CD_CONDICAO = CShort(glfDados.FieldByName("CD_CONDICAO").AsInteger)
        End Get
        Set(ByVal pValor As Short)
            glfDados.FieldByName("CD_CONDICAO").AsInteger = pValor
        End Set
    End Property

    Public ReadOnly Property TipoDocumento() As String
        Get
            TipoDocumento = glfDados.FieldByName("TipoDocumento").AsString
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            Status = glfDados.FieldByName("Status").AsString
            ' The query yields only S, HN, N or D, and here D is split by STATUS_COMP: DP when the
            ' whole proposal is disqualified, DI otherwise. For example, 3 proposal lots and 3
            ' disqualified item lots give a difference of 0, so Desc_Proposta and DP.
            If Status = "D" Then
                If glfDados.FieldByName("STATUS_COMP").AsString = "Desc_Proposta" Then
                    Status = "DP"
                Else
                    Status = "DI"
                End If

            End If
        End Get
    End Property

    Public ReadOnly Property DsStatus() As String
        Get
            ' Defaults to the no-pending text. A message is returned only when the reason is
            ' blank, and its wording follows the raw SQL Status rather than the split done by the
            ' Status property.
            DsStatus = "Nenhuma Pendência"
            Select Case glfDados.FieldByName("Status").AsString
                ' S never carries a pending reason.
                Case "S"

                Case "HN"
                    ' For HN a reason is demanded only when the supplier has no proposal lots at
                    ' all (TEMPROPOSTA = 0).
                    If glfDados.FieldByName("TEMPROPOSTA").AsInteger = 0 AndAlso Me.dsMotivo = "" Then
                        DsStatus = "Informe o Motivo da não Habilitação do Fornecedor"
                    End If
                Case "N"
                    If Me.dsMotivo = "" Then
                        DsStatus = "Informe o Motivo da Inabilitação do Fornecedor"
                    End If
                Case "D"
                    If Me.dsMotivo = "" Then
                        ' Same DP/DI split as the Status property, so the message matches the
                        ' table Grava will write the reason to.
                        If glfDados.FieldByName("STATUS_COMP").AsString = "Desc_Proposta" Then
                            DsStatus = "Informe o Motivo da Desclassificação da Proposta"
                        Else
                            DsStatus = "Informe o Motivo da desclassificação do(s) Item(ns) da Proposta"
                        End If

                    End If
            End Select
        End Get
    End Property

    Public Property dsMotivo() As String
        Get
            ' Loaded from PROPONENTE.Ds_Motivo when that column has non-blank text, and otherwise
            ' from DESCLASSIFICACAO.dsMotivo. The setter changes only the container, and Grava
            ' persists the value.
            dsMotivo = glfDados.FieldByName("dsMotivo").AsString
        End Get
        Set(ByVal pValor As String)
            glfDados.FieldByName("dsMotivo").AsString = pValor
        End Set
    End Property

    Public ReadOnly Property NumeroDocumento() As String
        Get
            Dim lfsNumeroCadastro As String = Nothing

            ' Codes 1 and 2 (CPF/CNPJ in the TipoDocumento CASE) format nrCGCCPF, and 3 and 4
            ' format the foreign document number. Any other code returns Nothing.
            Select Case glfDados.FieldByName("inPessoaFisicaJuridica").AsInteger
                Case 1, 2
                    lfsNumeroCadastro = fugFormataDocumento(glfDados.FieldByName("nrCGCCPF").AsString, CShort(glfDados.FieldByName("inPessoaFisicaJuridica").AsInteger))
                Case 3, 4 'Documento Estrangeiro
                    lfsNumeroCadastro = fugFormataDocumento(glfDados.FieldByName("nrDocumentoEstrangeiro").AsString, CShort(glfDados.FieldByName("inPessoaFisicaJuridica").AsInteger))
            End Select
            NumeroDocumento = lfsNumeroCadastro
        End Get
    End Property

    Public ReadOnly Property nmFornecedor() As String
        Get
            nmFornecedor = glfDados.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    Public Function Inicializa(ByVal pardtAnoProcesso As Short, ByVal parCdTipoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        '-----------------------------------------------------------------------------------------------
        'Função....: inicializa
        'Objetivo..: Carrega coleção
        'Parâmetros: parNrProcesso   - Número do Processo
        '            parCdTipoProcesso  - Tipo do Processo
        Dim lfcInstrucaoSQL As String = Nothing
        Dim lfbResultado As Boolean = False

        ' Stored before the load, so later Insert calls stamp this key even if the load fails.
        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP
        lfcInstrucaoSQL = lfcInstrucaoSQL + "SELECT L.PKID,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       L.FK_PROCESSOAUDESP,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       PRO.dtAnoProcesso,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       PRO.cdTipoProcesso,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       PRO.nrProcesso,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       PN.cdFornecedor AS CD_FORNECEDOR,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       L.CD_CONDICAO,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       CASE F.inPessoaFisicaJuridica"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       WHEN 1 THEN 'CPF'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       WHEN 2 THEN 'CNPJ'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       ELSE 'Documento Estrangeiro'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       END AS TipoDocumento,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       F.inPessoaFisicaJuridica,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       F.nrCGCCPF,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       F.nrDocumentoEstrangeiro,"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       F.nmFornecedor, "
        ' The WHEN branches are tried in order. Disqualification type 1 gives N and type 2 gives
        ' D, ahead of the habilitation flag. Only then does inHabilitacao = 'N' give HN, and
        ' everything else gives S.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       CASE WHEN D.cdTipoDesclassificacao = 1 THEN"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                 'N'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "            WHEN D.cdTipoDesclassificacao = 2 THEN"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                 'D'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "            WHEN PN.inHabilitacao = 'N' THEN"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                 'HN'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "            ELSE 'S' "
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       END AS Status,"
        ' Proposal lots minus disqualified item lots for this supplier and process. Zero means
        ' every proposed lot was disqualified (Desc_Proposta). For example, 5 lots with 2
        ' disqualified give 3, so Desc_Item.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "      CASE WHEN ((SELECT COUNT(LOTE) X FROM PROPOSTA"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  WHERE dtAnoProcesso = PRO.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  AND NRPROCESSO = PRO.NRPROCESSO"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  AND CDFORNECEDOR = PN.CDFORNECEDOR)"
        lfcInstrucaoSQL = lfcInstrucaoSQL + " - "
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                 (SELECT COUNT(LOTE) X FROM ITEMDESCLASSIFICACAO"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  WHERE dtAnoProcesso = PRO.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  AND NRPROCESSO = PRO.NRPROCESSO"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "                  AND CDFORNECEDOR = PN.CDFORNECEDOR)) = 0  "
        lfcInstrucaoSQL = lfcInstrucaoSQL + "           THEN 'Desc_Proposta'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       ELSE 'Desc_Item'"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       END AS STATUS_COMP, "
        ' Raw proposal lot count, used by DsStatus to decide whether an HN supplier needs a
        ' reason.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       (SELECT COUNT(LOTE) X FROM PROPOSTA"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "        WHERE dtAnoProcesso = PRO.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "          AND NRPROCESSO = PRO.NRPROCESSO"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "          AND CDFORNECEDOR = PN.CDFORNECEDOR) as TEMPROPOSTA,"
        ' A non-blank proponent reason takes precedence over the disqualification reason. This
        ' mirrors Grava, which writes HN reasons to PROPONENTE and the others to DESCLASSIFICACAO.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       CASE WHEN RTRIM(COALESCE(PN.Ds_Motivo, '')) <> '' THEN"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "            PN.Ds_Motivo"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       ELSE"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "            D.dsMotivo"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "       END AS dsMotivo"
        ' PROPONENTE drives the result. The left joins keep proponents that have no saved link row
        ' or no disqualification record.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "  FROM PROPONENTE PN"
        lfcInstrucaoSQL = lfcInstrucaoSQL + " INNER JOIN ProcessoLicitatorio PRO"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "    ON PRO.dtAnoProcesso = PN.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND PRO.cdTipoProcesso = PN.cdTipoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND PRO.nrProcesso = PN.nrProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + " INNER JOIN Fornecedor F"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "    ON F.cdFornecedor = PN.cdFornecedor"
        lfcInstrucaoSQL = lfcInstrucaoSQL + " LEFT JOIN PROCESSOAUDESP P"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "    ON P.DT_ANO_PROCESSO = PN.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND P.CD_TIPO_PROCESSO = PN.cdTipoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND P.NR_PROCESSO = PN.nrProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "  LEFT JOIN PROCESSOAUDESP_LICITANTES L"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "    ON L.FK_PROCESSOAUDESP = P.PKID"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND L.CD_FORNECEDOR = PN.cdFornecedor"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "  LEFT JOIN DESCLASSIFICACAO D"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "    ON D.dtAnoProcesso = PN.dtAnoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND D.cdTipoProcesso = PN.cdTipoProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND D.nrProcesso = PN.nrProcesso"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND D.cdFornecedor = PN.cdFornecedor"
        ' A nonzero key filters on P.PKID, which also drops proponents whose process has no
        ' PROCESSOAUDESP row. With key 0 the three process identifiers filter PROPONENTE directly.
        ' Grava reloads through the first branch.
        If parFK_PROCESSOAUDESP <> 0 Then
            lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE P.PKID = " & parFK_PROCESSOAUDESP
        Else
            lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE PN.dtAnoProcesso = " & pardtAnoProcesso
            lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND PN.cdTipoProcesso = " & parCdTipoProcesso
            lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND PN.nrProcesso = " & parNrProcesso

        End If

        ' Appended with AND to either WHERE branch. For cdTipoProcesso 4 with cdTipoModalidade 8
        ' only proponents with inCredenciado = -1 are kept, and for every other process only those
        ' with inHabilitacao S or N.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "   AND ((PRO.cdTipoProcesso = " & 4 & " AND PRO.cdTipoModalidade = " & 8 & " AND PN.inCredenciado = -1)"
        lfcInstrucaoSQL = lfcInstrucaoSQL + "        OR ((PRO.cdTipoProcesso <> " & 4 & " OR PRO.cdTipoModalidade <> " & 8 & ") AND PN.inHabilitacao in ('S','N') ))"
        ' The deleted list is cleared only on a successful load. On failure it keeps its pending
        ' deletes and the function returns False.
        If glfDados.LoadFromSQL(lfcInstrucaoSQL, Nothing, 0, False) Then
            glfItensExcluidos.DeleteAll()
            lfbResultado = True
        End If

        Inicializa = lfbResultado
    End Function

    Public Function Grava(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim lfcInstrucaoSQL As String = ""
        Dim lfbInseriu As Boolean = False

        Grava = False
        ' Also changes the key later Insert calls stamp.
        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        ' The loop reads current-row properties, so it moves the shared cursor, and the caller's
        ' position is not restored.
        MoveFirst()
        Do Until EOF
            lfcInstrucaoSQL = Nothing
            ' A saved row is rewritten by PKID, and any other row is inserted. Either way the key
            ' written is the parameter, not the row's FK field.
            If Me.PKID > 0 Then
                lfcInstrucaoSQL = lfcInstrucaoSQL + "UPDATE PROCESSOAUDESP_LICITANTES"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(CStr(parFK_PROCESSOAUDESP), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "     , CD_FORNECEDOR = " & fugAjustaCampoSQL(CStr(Me.CD_FORNECEDOR), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "     , CD_CONDICAO = " & fugAjustaCampoSQL(CStr(Me.CD_CONDICAO), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE PKID = " & Me.PKID
            Else
                ' Triggers the reload after the loops so inserted rows pick up their database
                ' PKIDs. Without it, a second Grava would insert them again.
                lfbInseriu = True
                lfcInstrucaoSQL = lfcInstrucaoSQL + "INSERT INTO PROCESSOAUDESP_LICITANTES"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "      (FK_PROCESSOAUDESP,"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "       CD_FORNECEDOR,"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "       CD_CONDICAO)"
                lfcInstrucaoSQL = lfcInstrucaoSQL + " VALUES ("
                lfcInstrucaoSQL = lfcInstrucaoSQL + "         " & fugAjustaCampoSQL(CStr(parFK_PROCESSOAUDESP), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "       , " & fugAjustaCampoSQL(CStr(Me.CD_FORNECEDOR), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "       , " & fugAjustaCampoSQL(CStr(Me.CD_CONDICAO), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "       )"

            End If
            ' Any failed statement returns False at once. Statements already executed are not
            ' undone here, and glfItensExcluidos keeps its pending deletes.
            If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) = False Then
                Exit Function
            End If

            ' HN reasons belong to the proponent record, which is also where the load query looks
            ' for them first.
            If Me.Status = "HN" Then
                lfcInstrucaoSQL = "UPDATE PROPONENTE"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   SET DS_MOTIVO = " & fugAjustaCampoSQL(Me.dsMotivo, sdtString, False)
                ' The process identifiers come from columns Inicializa loads but no property
                ' exposes, so rows created by Insert do not carry them.
                lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE dtAnoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("dtAnoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and nrProcesso= " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("nrProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdTipoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("cdTipoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdFornecedor = " & fugAjustaCampoSQL(CStr(Me.CD_FORNECEDOR), sdtInteger, False)

                If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) = False Then
                    Exit Function
                End If
            End If
            ' DI, DP and N reasons go to the supplier's disqualification record and then to its
            ' item disqualifications.
            If Me.Status = "DI" Or Me.Status = "DP" Or Me.Status = "N" Then
                lfcInstrucaoSQL = "UPDATE DESCLASSIFICACAO"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   SET DSMOTIVO = " & fugAjustaCampoSQL(Me.dsMotivo, sdtString, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE dtAnoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("dtAnoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and nrProcesso= " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("nrProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdTipoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("cdTipoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdFornecedor = " & fugAjustaCampoSQL(CStr(Me.CD_FORNECEDOR), sdtInteger, False)

                If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) = False Then
                    Exit Function
                End If

                lfcInstrucaoSQL = "UPDATE ITEMDESCLASSIFICACAO"
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   SET DSMOTIVO = " & fugAjustaCampoSQL(Me.dsMotivo, sdtString, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE dtAnoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("dtAnoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and nrProcesso= " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("nrProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdTipoProcesso = " & fugAjustaCampoSQL(CStr(ByVal6(glfDados.FieldByName("cdTipoProcesso").AsInteger)), sdtInteger, False)
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and cdFornecedor = " & fugAjustaCampoSQL(CStr(Me.CD_FORNECEDOR), sdtInteger, False)
                ' Only the first character of the reason is examined. Items whose reason is empty
                ' or starts with a space receive the shared reason, while items with their own
                ' text keep it.
                lfcInstrucaoSQL = lfcInstrucaoSQL + "   and LEN(LTRIM(CAST(dsMotivo AS NVARCHAR(1)))) = 0"
                If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) = False Then
                    Exit Function
                End If
            End If
            MoveNext()
        Loop

        ' Runs only after every row was written, so a failure above leaves the deletes unsent.
        glfItensExcluidos.MoveFirst()
        Do Until glfItensExcluidos.EOF
            lfcInstrucaoSQL = Nothing

            lfcInstrucaoSQL = lfcInstrucaoSQL + "DELETE"
            lfcInstrucaoSQL = lfcInstrucaoSQL + "  FROM PROCESSOAUDESP_LICITANTES"
            lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger
            If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) = False Then
                Exit Function
            End If

            glfItensExcluidos.MoveNext()
        Loop


        If lfbInseriu Then
            ' Zero identifiers make Inicializa filter by the key alone, which reloads exactly the
            ' rows just saved under it.
            Call Inicializa(0, 0, 0, parFK_PROCESSOAUDESP)
        End If
        ' Covers the case with no inserts, where no reload ran to clear the list.
        glfItensExcluidos.DeleteAll()
        Grava = True

    End Function

    Public Function Exclui(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim lfcInstrucaoSQL As String = Nothing

        Exclui = False
        ' Removes every link row of the key directly in the database. glfDados and
        ' glfItensExcluidos are left as they were, so loaded rows still carry their old PKIDs.
        lfcInstrucaoSQL = lfcInstrucaoSQL + "DELETE PROCESSOAUDESP_LICITANTES"
        lfcInstrucaoSQL = lfcInstrucaoSQL + " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP
        If supExecutaSQL(lfcInstrucaoSQL, 0, Nothing) Then
            Exclui = True
        End If

    End Function

End Class
