' Keeps one EXECUCAOAUDESP row in glfDados, a clsContainer whose fields are glfCampos with the
' types of glfTipos, followed by the six integer keys of glfCamposLidos. Those fields exist only
' after Inicializa has rebuilt them, so Inicializa runs before any property or Grava. Inicializa
' loads the row joined to its process and contract, then the settlements and responsibles by the
' same PKID. Properties read glfDados and write through Registro. Grava sends the columns after
' PKID by UPDATE or INSERT and then the two children; Exclui deletes the children before the row.
Imports SULibrary
Imports [AS].Comum

''' <summary>
''' The Audesp execution of a contract or of a commitment (table EXECUCAOAUDESP): one row at a time,
''' with its settlements (ExecucaoAudesp_Financeiro) and responsibles (ExecucaoAudesp_Responsavel),
''' as frmExecucaoAudesp loads, fills, saves and deletes it. The process's and the contract's keys
''' are read from their own tables. After Inicializa finds nothing, EOF is True and the first
''' property set starts the new row (PKID 0), which Grava inserts.
''' </summary>
Public Class clsExecucao_Audesp
    ''' <summary>
    ''' The single execution row; Inicializa rebuilds its field list on every call, and Registro
    ''' adds the row when none was loaded.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Settlements and responsibles are loaded, written and deleted with the same PKID as the
    ''' execution: after the main row on load and save, and before it on delete.
    ''' </summary>
    Private glfFinanceiro As New clsEXECUCAOAUDESP_FINANCEIRO
    Private glfResponsavel As New clsExecucaoAudesp_Responsavel

    ' The columns of the execution (written by Grava), then the keys read from the process and the contract.
    Private Shared ReadOnly glfCampos As String() = {"PKID", "FK_PROCESSOLICITATORIO", "FK_CONTRATO", "CD_TP_AJUSTE", "CD_UNIDADE_GESTORA", "DT_ANO_EMPENHO", "NR_EMPENHO", "CD_SITUACAO", "DT_ENTREGA", "CD_TIPO_FORNECIMENTO", "FL_DECORRENTE_IMPORTACAO", "FL_CRONOGRAMA_FISICOFINAN", "DS_CRONOGRAMA_MOTIVO", "FL_CRONOGRAMA_MOTIVO_ACEITO", "FL_CRONOGRAMA_OBRA_PARALISADA", "DS_CRONOGRAMA_MOTIVO_PARALISADA", "CD_RECEBIMENTO_FORMA", "DT_RECEBIMENTO", "FL_RECEBIMENTO_TERMO", "FL_RECEBIMENTO_EXISTE_VISTORIA", "FL_INEXECUCAO_EXISTE", "DATA_ABERTURA_PROCEDIMENTO_ADM", "DS_INEXECUCAO_MOTIVO", "FL_INEXECUCAO_SANSOES", "FL_CORPOTEC_OBJETOSERV", "FL_CORPOTEC_CONTRATADA", "FL_CORPOTEC_CESSAOMO", "FL_CORPOTEC_CONTROLESERV", "FL_CORPOTEC_OBRARESPONSAVEIS", "FL_CORPOTEC_OBRAPREPOSTO", "FL_CORPOTEC_OBRACREA", "FL_MEDICAO_EXISTEMEDICAO", "NR_MEDICAO", "DT_MEDICAO", "VL_MEDICAO_PERCENTUAL", "FL_MEDICAO_SUPRESSAOOBRA", "CD_HOUVE_LIQUIDACAO"}
    ''' <summary>
    ''' Parallel to glfCampos entry by entry, 37 entries each. Index 0, PKID, is cdtINTEGER; index
    ''' 8, DT_ENTREGA, is cdtDATE; index 34, VL_MEDICAO_PERCENTUAL, is cdtCURRENCY. Inicializa reads
    ''' this array by glfCampos's positions. Adding a column to one array without the other shifts
    ''' every later type, or throws IndexOutOfRangeException when this one is shorter.
    ''' </summary>
    Private Shared ReadOnly glfTipos As enuContainerDataType() = {enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtDATE, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtDATE, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtDATE, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtINTEGER, enuContainerDataType.cdtDATE, enuContainerDataType.cdtCURRENCY, enuContainerDataType.cdtSTRING, enuContainerDataType.cdtSTRING}
    ''' <summary>
    ''' Filled only by the aliases of Inicializa's query and never part of Grava's statements, which
    ''' use glfCampos alone; the read-only properties at the end expose them.
    ''' </summary>
    Private Shared ReadOnly glfCamposLidos As String() = {"DT_ANO_PROCESSO", "NR_PROCESSO", "CD_TIPO_PROCESSO", "DT_ANO_INSTRUMENTO_CONTRATUAL", "NR_INSTRUMENTO_CONTRATUAL", "CD_UNIDADE_GESTORA_CONTRATO"}

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Returns the same child object each time, so a caller's changes to it are what Grava later
    ''' writes.
    ''' </summary>
    Public ReadOnly Property ExecucaoAudesp_Financeiro() As clsEXECUCAOAUDESP_FINANCEIRO
        Get
            Return glfFinanceiro
        End Get
    End Property

    Public ReadOnly Property ExecucaoAudesp_Responsavel() As clsExecucaoAudesp_Responsavel
        Get
            Return glfResponsavel
        End Get
    End Property

    ''' <summary>
    ''' Loads the execution parPKID (0 or an unknown number loads none) with its settlements and
    ''' responsibles. False when a query fails.
    ''' </summary>
    Public Function Inicializa(ByVal parPKID As Integer) As Boolean
        ' rs is filled by supConsultaSQLParametros and closed once every result row has been
        ' copied.
        Dim mySQL As String
        Dim rs As VBLibrary.DAORecordset = Nothing

        Inicializa = False

        ' Drops and re-adds the fields on every call, glfCampos first and then glfCamposLidos,
        ' with all six read keys as integers.
        glfDados.DeleteFields()
        For i As Integer = 0 To glfCampos.Length - 1
            glfDados.AddField(glfCampos(i), glfTipos(i))
        Next
        For Each campo As String In glfCamposLidos
            glfDados.AddField(campo, enuContainerDataType.cdtINTEGER)
        Next

        ' Joining with ", EA." after the leading "EA." prefixes every column: "EA.PKID,
        ' EA.FK_PROCESSOLICITATORIO, ..., EA.CD_HOUVE_LIQUIDACAO".
        mySQL = " SELECT EA." & String.Join(", EA.", glfCampos)
        ' Each alias equals a name in glfCamposLidos, because the copy loop looks result columns
        ' up by those names.
        mySQL = mySQL & vbCr & "   ,P.dtAnoProcesso AS DT_ANO_PROCESSO"
        mySQL = mySQL & vbCr & "   ,P.nrProcesso AS NR_PROCESSO"
        mySQL = mySQL & vbCr & "   ,P.cdTipoProcesso AS CD_TIPO_PROCESSO"
        mySQL = mySQL & vbCr & "   ,C.dtAnoInstrumentoContratual AS DT_ANO_INSTRUMENTO_CONTRATUAL"
        mySQL = mySQL & vbCr & "   ,C.nrInstrumentoContratual AS NR_INSTRUMENTO_CONTRATUAL"
        mySQL = mySQL & vbCr & "   ,C.cdUnidadeGestora AS CD_UNIDADE_GESTORA_CONTRATO"
        mySQL = mySQL & vbCr & " FROM EXECUCAOAUDESP EA"
        ' The process join is INNER, so an execution whose process row is gone loads nothing. The
        ' contract join is LEFT, so a commitment execution still loads, with its contract keys
        ' null.
        mySQL = mySQL & vbCr & " INNER JOIN PROCESSOLICITATORIO P ON P.PKID = EA.FK_PROCESSOLICITATORIO"
        mySQL = mySQL & vbCr & "  LEFT JOIN CONTRATO C ON C.PKID = EA.FK_CONTRATO"
        mySQL = mySQL & vbCr & " WHERE EA.PKID = ?"

        ' On a failed query, returns False before the children are read.
        If Not supConsultaSQLParametros(mySQL, Nothing, rs, parPKID) Then Exit Function
        Do While Not rs.EOF
            glfDados.Insert()
            ' Concat walks glfCampos and then glfCamposLidos, the same names the fields were added
            ' under.
            For Each campo As String In glfCampos.Concat(glfCamposLidos)
                Dim valor As Object = rs(campo).Value
                ' DAONull becomes Nothing, so a null column, such as the contract number of a
                ' commitment execution, reaches the container empty rather than as a DAONull
                ' object.
                glfDados.FieldByName(campo).Value = If(TypeOf valor Is VBLibrary.DAONull, Nothing, valor)
            Next
            rs.MoveNext()
        Loop
        rs.Close()
        ' Puts the cursor on the first loaded row, which the property getters read.
        glfDados.MoveFirst()

        ' The children load by the same parPKID even when no execution was found. If either fails,
        ' the main row stays loaded but the result is False.
        If Not glfFinanceiro.Inicializa(parPKID) Then Exit Function
        If Not glfResponsavel.Inicializa(parPKID) Then Exit Function

        Inicializa = True
    End Function

    ''' <summary>
    ''' Inserts the execution (PKID not above zero, then PKID takes the new number) or updates it,
    ''' then writes its settlements and responsibles against that PKID. Runs inside the caller's
    ''' transaction; False at the first statement that fails.
    ''' </summary>
    Public Function Grava() As Boolean
        Dim valores As New List(Of Object)
        Dim mySQL As String

        Grava = False

        ' Starts at 1 to skip PKID. The list holds the 36 values from FK_PROCESSOLICITATORIO to
        ' CD_HOUVE_LIQUIDACAO in glfCampos order, which is the placeholder order of both
        ' statements.
        For i As Integer = 1 To glfCampos.Length - 1
            valores.Add(glfDados.FieldByName(glfCampos(i)).Value)
        Next

        ' A PKID above zero chooses UPDATE; 0, which Registro sets for a new row, chooses INSERT.
        If Me.PKID > 0 Then
            ' Builds "FK_PROCESSOLICITATORIO = ?, FK_CONTRATO = ?, ..., CD_HOUVE_LIQUIDACAO = ?",
            ' 36 SET placeholders, followed by the WHERE placeholder, which is why PKID is added
            ' last as the 37th value.
            mySQL = " UPDATE EXECUCAOAUDESP SET " & String.Join(" = ?, ", glfCampos.Skip(1)) & " = ?"
            mySQL = mySQL & vbCr & " WHERE PKID = ?"
            valores.Add(Me.PKID)
            If Not supExecutaSQLParametros(mySQL, Nothing, valores.ToArray()) Then Exit Function
        Else
            mySQL = " INSERT INTO EXECUCAOAUDESP (" & String.Join(", ", glfCampos.Skip(1)) & ")"
            ' Enumerable.Repeat gives 36 question marks, one for each value and matching the
            ' column list.
            mySQL = mySQL & vbCr & " VALUES (" & String.Join(", ", Enumerable.Repeat("?", glfCampos.Length - 1)) & ")"
            If Not supExecutaSQLParametros(mySQL, Nothing, valores.ToArray()) Then Exit Function
            ' Read straight after the insert, so PKID holds the new number before the children are
            ' written against it; the setter writes it into the current row.
            Me.PKID = clsSQL.GetLastIdentity()
        End If

        ' Children are written after the main row. A failure here leaves that row written, and
        ' undoing it is left to the caller's transaction.
        If Not glfFinanceiro.Grava(Me.PKID) Then Exit Function
        If Not glfResponsavel.Grava(Me.PKID) Then Exit Function

        Grava = True
    End Function

    ''' <summary>
    ''' Deletes the loaded execution with its settlements and responsibles (inside the caller's
    ''' transaction). False when a statement fails.
    ''' </summary>
    Public Function Exclui() As Boolean
        Exclui = False

        ' Children are deleted first, so if a later statement fails, no child row has lost its
        ' execution.
        If Not glfFinanceiro.EXCLUI(Me.PKID) Then Exit Function
        If Not glfResponsavel.EXCLUI(Me.PKID) Then Exit Function
        If Not supExecutaSQLParametros("DELETE FROM EXECUCAOAUDESP WHERE PKID = ?", Nothing, Me.PKID) Then Exit Function
        ' The container is cleared only after the DELETE succeeds, so a failure leaves the loaded
        ' values in place.
        glfDados.DeleteAll()

        Exclui = True
    End Function

    ''' <summary>
    ''' The newest execution saved for the process and supplier, of a contract (its instrument's
    ''' supplier) or of a commitment (the commitment's supplier), whose fields the form suggests for
    ''' a new one; 0 when there is none. The adjustment typed (year and number) is the one being
    ''' entered and is not a filter.
    ''' </summary>
    Public Function RetornarPKIDUltimaExecucaoGravada(ByVal parTipoAjuste As enuTipoAjuste_Audesp, ByVal parFK_PROCESSOLICITATORIO As Integer,
                                                      ByVal parCdFornecedor As Long, ByVal parAnoAjuste As String, ByVal parNumeroAjuste As String) As Long
        Dim mySQL As String

        ' Contract branch: the supplier is the one on the contract's instrument, matched by year,
        ' number and managing unit.
        If parTipoAjuste = enuTipoAjuste_Audesp.Contrato Then
            ' The highest PKID stands for the newest saved execution.
            mySQL = " SELECT MAX(EA.PKID)"
            mySQL = mySQL & vbCr & "   FROM EXECUCAOAUDESP EA"
            mySQL = mySQL & vbCr & "  INNER JOIN CONTRATO C ON C.PKID = EA.FK_CONTRATO"
            mySQL = mySQL & vbCr & "  INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
            mySQL = mySQL & vbCr & "                                     AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual"
            mySQL = mySQL & vbCr & "                                     AND IC.cdUnidadeGestora = C.cdUnidadeGestora"
            mySQL = mySQL & vbCr & "  WHERE EA.FK_PROCESSOLICITATORIO = ?"
            mySQL = mySQL & vbCr & "    AND IC.cdFornecedor = ?"
        Else
            ' Commitment branch: only executions without a contract whose commitment year and
            ' number match a commitment of the supplier in DATAVIEW_PEDIDOEMPENHO.
            mySQL = " SELECT MAX(EA.PKID)"
            mySQL = mySQL & vbCr & "   FROM EXECUCAOAUDESP EA"
            mySQL = mySQL & vbCr & "  WHERE EA.FK_PROCESSOLICITATORIO = ?"
            ' COALESCE makes a null FK_CONTRATO and a zero one both count as no contract.
            mySQL = mySQL & vbCr & "    AND COALESCE(EA.FK_CONTRATO, 0) = 0"
            mySQL = mySQL & vbCr & "    AND EXISTS (SELECT 1 FROM DATAVIEW_PEDIDOEMPENHO E"
            mySQL = mySQL & vbCr & "                 WHERE E.dtAnoEmpenho = EA.DT_ANO_EMPENHO"
            mySQL = mySQL & vbCr & "                   AND E.nrEmpenho = EA.NR_EMPENHO"
            mySQL = mySQL & vbCr & "                   AND E.cdFornecedor = ?)"
        End If

        ' Both queries take the process first and the supplier second, so one call serves either
        ' branch. MAX over no rows gives a null, and a result of Nothing returns 0.
        Dim ultimo As Object = supValorSQLParametros(mySQL, Nothing, parFK_PROCESSOLICITATORIO, parCdFornecedor)
        Return If(ultimo Is Nothing, 0, CLng(ultimo))
    End Function

    ''' <summary>The row the properties write, started when none is loaded.</summary>
    Private Function Registro() As clsContainer
        ' Adds a row only when the container has none; otherwise setters write into the row
        ' already loaded. Example: after Inicializa(0), setting FK_CONTRATO to 15 adds a row, sets
        ' its PKID to 0 and then FK_CONTRATO to 15, so Grava inserts.
        If glfDados.Count = 0 Then
            glfDados.Insert()
            glfDados.FieldByName("PKID").AsInteger = 0
        End If
        Return glfDados
    End Function

    Public Property PKID As Integer
        Get
            ' The getter reads glfDados directly, not through Registro, so reading never starts a
            ' row.
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("PKID").AsInteger = value
        End Set
    End Property

    Public Property FK_PROCESSOLICITATORIO As Integer
        Get
            ' The process that Inicializa joins by and that the last-execution search filters on.
            FK_PROCESSOLICITATORIO = glfDados.FieldByName("FK_PROCESSOLICITATORIO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("FK_PROCESSOLICITATORIO").AsInteger = value
        End Set
    End Property

    Public Property FK_CONTRATO As Integer
        Get
            ' Left 0 or unset for a commitment execution, which is the case the commitment search
            ' looks for.
            FK_CONTRATO = glfDados.FieldByName("FK_CONTRATO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("FK_CONTRATO").AsInteger = value
        End Set
    End Property

    Public Property CD_TP_AJUSTE As Integer
        Get
            CD_TP_AJUSTE = glfDados.FieldByName("CD_TP_AJUSTE").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("CD_TP_AJUSTE").AsInteger = value
        End Set
    End Property

    Public Property CD_UNIDADE_GESTORA As Integer
        Get
            CD_UNIDADE_GESTORA = glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("CD_UNIDADE_GESTORA").AsInteger = value
        End Set
    End Property

    Public Property DT_ANO_EMPENHO As Integer
        Get
            ' Year and number of the commitment, which the commitment search matches against
            ' DATAVIEW_PEDIDOEMPENHO.
            DT_ANO_EMPENHO = glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("DT_ANO_EMPENHO").AsInteger = value
        End Set
    End Property

    Public Property NR_EMPENHO As Integer
        Get
            NR_EMPENHO = glfDados.FieldByName("NR_EMPENHO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("NR_EMPENHO").AsInteger = value
        End Set
    End Property

    Public Property CD_SITUACAO As Integer
        Get
            CD_SITUACAO = glfDados.FieldByName("CD_SITUACAO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("CD_SITUACAO").AsInteger = value
        End Set
    End Property

    Public Property DT_ENTREGA As Date?
        Get
            DT_ENTREGA = glfDados.FieldByName("DT_ENTREGA").AsDate
        End Get
        Set(value As Date?)
            ' A Date? with no value stores Nothing in the field instead of a date; DT_MEDICAO
            ' works the same way.
            Registro().FieldByName("DT_ENTREGA").Value = If(value.HasValue, CObj(value.Value), Nothing)
        End Set
    End Property

    Public Property CD_TIPO_FORNECIMENTO As Integer
        Get
            CD_TIPO_FORNECIMENTO = glfDados.FieldByName("CD_TIPO_FORNECIMENTO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("CD_TIPO_FORNECIMENTO").AsInteger = value
        End Set
    End Property

    Public Property FL_DECORRENTE_IMPORTACAO As String
        Get
            ' The FL_ and DS_ properties are kept as text, as their cdtSTRING entries in glfTipos
            ' declare.
            FL_DECORRENTE_IMPORTACAO = glfDados.FieldByName("FL_DECORRENTE_IMPORTACAO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_DECORRENTE_IMPORTACAO").AsString = value
        End Set
    End Property

    Public Property FL_CRONOGRAMA_FISICOFINAN As String
        Get
            FL_CRONOGRAMA_FISICOFINAN = glfDados.FieldByName("FL_CRONOGRAMA_FISICOFINAN").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CRONOGRAMA_FISICOFINAN").AsString = value
        End Set
    End Property

    Public Property DS_CRONOGRAMA_MOTIVO As String
        Get
            DS_CRONOGRAMA_MOTIVO = glfDados.FieldByName("DS_CRONOGRAMA_MOTIVO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("DS_CRONOGRAMA_MOTIVO").AsString = value
        End Set
    End Property

    Public Property FL_CRONOGRAMA_MOTIVO_ACEITO As String
        Get
            FL_CRONOGRAMA_MOTIVO_ACEITO = glfDados.FieldByName("FL_CRONOGRAMA_MOTIVO_ACEITO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CRONOGRAMA_MOTIVO_ACEITO").AsString = value
        End Set
    End Property

    Public Property FL_CRONOGRAMA_OBRA_PARALISADA As String
        Get
            FL_CRONOGRAMA_OBRA_PARALISADA = glfDados.FieldByName("FL_CRONOGRAMA_OBRA_PARALISADA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CRONOGRAMA_OBRA_PARALISADA").AsString = value
        End Set
    End Property

    Public Property DS_CRONOGRAMA_MOTIVO_PARALISADA As String
        Get
            DS_CRONOGRAMA_MOTIVO_PARALISADA = glfDados.FieldByName("DS_CRONOGRAMA_MOTIVO_PARALISADA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("DS_CRONOGRAMA_MOTIVO_PARALISADA").AsString = value
        End Set
    End Property

    Public Property CD_RECEBIMENTO_FORMA As Integer
        Get
            CD_RECEBIMENTO_FORMA = glfDados.FieldByName("CD_RECEBIMENTO_FORMA").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("CD_RECEBIMENTO_FORMA").AsInteger = value
        End Set
    End Property

    Public Property DT_RECEBIMENTO As Date
        Get
            DT_RECEBIMENTO = glfDados.FieldByName("DT_RECEBIMENTO").AsDate
        End Get
        Set(value As Date)
            ' A plain Date, unlike DT_ENTREGA and DT_MEDICAO: this setter always writes a date
            ' through AsDate and cannot store Nothing. DATA_ABERTURA_PROCEDIMENTO_ADM behaves the
            ' same way.
            Registro().FieldByName("DT_RECEBIMENTO").AsDate = value
        End Set
    End Property

    Public Property FL_RECEBIMENTO_TERMO As String
        Get
            FL_RECEBIMENTO_TERMO = glfDados.FieldByName("FL_RECEBIMENTO_TERMO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_RECEBIMENTO_TERMO").AsString = value
        End Set
    End Property

    Public Property FL_RECEBIMENTO_EXISTE_VISTORIA As String
        Get
            FL_RECEBIMENTO_EXISTE_VISTORIA = glfDados.FieldByName("FL_RECEBIMENTO_EXISTE_VISTORIA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_RECEBIMENTO_EXISTE_VISTORIA").AsString = value
        End Set
    End Property

    Public Property FL_INEXECUCAO_EXISTE As String
        Get
            FL_INEXECUCAO_EXISTE = glfDados.FieldByName("FL_INEXECUCAO_EXISTE").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_INEXECUCAO_EXISTE").AsString = value
        End Set
    End Property

    Public Property DATA_ABERTURA_PROCEDIMENTO_ADM As Date
        Get
            DATA_ABERTURA_PROCEDIMENTO_ADM = glfDados.FieldByName("DATA_ABERTURA_PROCEDIMENTO_ADM").AsDate
        End Get
        Set(value As Date)
            Registro().FieldByName("DATA_ABERTURA_PROCEDIMENTO_ADM").AsDate = value
        End Set
    End Property

    Public Property DS_INEXECUCAO_MOTIVO As String
        Get
            DS_INEXECUCAO_MOTIVO = glfDados.FieldByName("DS_INEXECUCAO_MOTIVO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("DS_INEXECUCAO_MOTIVO").AsString = value
        End Set
    End Property

    Public Property FL_INEXECUCAO_SANSOES As String
        Get
            FL_INEXECUCAO_SANSOES = glfDados.FieldByName("FL_INEXECUCAO_SANSOES").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_INEXECUCAO_SANSOES").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_OBJETOSERV As String
        Get
            FL_CORPOTEC_OBJETOSERV = glfDados.FieldByName("FL_CORPOTEC_OBJETOSERV").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_OBJETOSERV").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_CONTRATADA As String
        Get
            FL_CORPOTEC_CONTRATADA = glfDados.FieldByName("FL_CORPOTEC_CONTRATADA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_CONTRATADA").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_CESSAOMO As String
        Get
            FL_CORPOTEC_CESSAOMO = glfDados.FieldByName("FL_CORPOTEC_CESSAOMO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_CESSAOMO").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_CONTROLESERV As String
        Get
            FL_CORPOTEC_CONTROLESERV = glfDados.FieldByName("FL_CORPOTEC_CONTROLESERV").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_CONTROLESERV").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_OBRARESPONSAVEIS As String
        Get
            FL_CORPOTEC_OBRARESPONSAVEIS = glfDados.FieldByName("FL_CORPOTEC_OBRARESPONSAVEIS").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_OBRARESPONSAVEIS").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_OBRAPREPOSTO As String
        Get
            FL_CORPOTEC_OBRAPREPOSTO = glfDados.FieldByName("FL_CORPOTEC_OBRAPREPOSTO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_OBRAPREPOSTO").AsString = value
        End Set
    End Property

    Public Property FL_CORPOTEC_OBRACREA As String
        Get
            FL_CORPOTEC_OBRACREA = glfDados.FieldByName("FL_CORPOTEC_OBRACREA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_CORPOTEC_OBRACREA").AsString = value
        End Set
    End Property

    Public Property FL_MEDICAO_EXISTEMEDICAO As String
        Get
            FL_MEDICAO_EXISTEMEDICAO = glfDados.FieldByName("FL_MEDICAO_EXISTEMEDICAO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_MEDICAO_EXISTEMEDICAO").AsString = value
        End Set
    End Property

    Public Property NR_MEDICAO As Integer
        Get
            NR_MEDICAO = glfDados.FieldByName("NR_MEDICAO").AsInteger
        End Get
        Set(value As Integer)
            Registro().FieldByName("NR_MEDICAO").AsInteger = value
        End Set
    End Property

    Public Property DT_MEDICAO As Date?
        Get
            DT_MEDICAO = glfDados.FieldByName("DT_MEDICAO").AsDate
        End Get
        Set(value As Date?)
            Registro().FieldByName("DT_MEDICAO").Value = If(value.HasValue, CObj(value.Value), Nothing)
        End Set
    End Property

    Public Property VL_MEDICAO_PERCENTUAL As Decimal
        Get
            ' Stored as cdtCURRENCY and read and written through AsCurrency as a Decimal.
            VL_MEDICAO_PERCENTUAL = glfDados.FieldByName("VL_MEDICAO_PERCENTUAL").AsCurrency
        End Get
        Set(value As Decimal)
            Registro().FieldByName("VL_MEDICAO_PERCENTUAL").AsCurrency = value
        End Set
    End Property

    Public Property FL_MEDICAO_SUPRESSAOOBRA As String
        Get
            FL_MEDICAO_SUPRESSAOOBRA = glfDados.FieldByName("FL_MEDICAO_SUPRESSAOOBRA").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("FL_MEDICAO_SUPRESSAOOBRA").AsString = value
        End Set
    End Property

    Public Property CD_HOUVE_LIQUIDACAO As String
        Get
            ' Kept as text, matching its cdtSTRING entry, the last in glfTipos, although its name
            ' begins with CD like the integer fields.
            CD_HOUVE_LIQUIDACAO = glfDados.FieldByName("CD_HOUVE_LIQUIDACAO").AsString
        End Get
        Set(value As String)
            Registro().FieldByName("CD_HOUVE_LIQUIDACAO").AsString = value
        End Set
    End Property

    Public ReadOnly Property DT_ANO_PROCESSO As Integer
        Get
            ' These read-only keys come from Inicializa's join. They have no setter and Grava
            ' never sends them, so they change only on the next load.
            DT_ANO_PROCESSO = glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger
        End Get
    End Property

    Public ReadOnly Property NR_PROCESSO As Integer
        Get
            NR_PROCESSO = glfDados.FieldByName("NR_PROCESSO").AsInteger
        End Get
    End Property

    Public ReadOnly Property CD_TIPO_PROCESSO As Integer
        Get
            CD_TIPO_PROCESSO = glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger
        End Get
    End Property

    Public ReadOnly Property DT_ANO_INSTRUMENTO_CONTRATUAL As Integer
        Get
            ' For an execution without a contract, the LEFT JOIN gives null here, which Inicializa
            ' stores as Nothing.
            DT_ANO_INSTRUMENTO_CONTRATUAL = glfDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger
        End Get
    End Property

    Public ReadOnly Property NR_INSTRUMENTO_CONTRATUAL As Integer
        Get
            NR_INSTRUMENTO_CONTRATUAL = glfDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger
        End Get
    End Property

    Public ReadOnly Property CD_UNIDADE_GESTORA_CONTRATO As Integer
        Get
            ' The contract's managing unit, kept apart from CD_UNIDADE_GESTORA, the execution's
            ' own column.
            CD_UNIDADE_GESTORA_CONTRATO = glfDados.FieldByName("CD_UNIDADE_GESTORA_CONTRATO").AsInteger
        End Get
    End Property

End Class
