' Keeps an in-memory cache of the vehicle rows tied to one AJUSTEAUDESP record and writes it back
' to the AJUSTEAUDESP_VEICULOS table. Inicializa loads the cache by joining the
' contract-divulgation query with AJUSTEAUDESP and any saved vehicle rows. Callers then move
' through the rows with MoveFirst, MoveNext and EOF, and read or write the fields of the current
' row. Delete and DeleteAll copy rows that already have a database PKID into a second container.
' Grava then inserts or updates every cached row, deletes the copied ones, reloads the cache and
' clears the pending deletions.
Imports SULibrary
Imports VBLibrary

Public Class clsAjusteAudesp_Veiculos

    ' Tabela Temporária para efetuar a inclusão/exclusão das Informações sobre os atos oficiais (FL_ATOSOFICIAIS)
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Foreign key that Insert stamps on new rows; Inicializa and Grava set it, and it is 0 until
    ''' one of them has been called.
    ''' </summary>
    Private glfFK_AjusteAudesp As Integer = 0
    ''' <summary>
    ''' Removed rows that had a PKID; Grava issues one DELETE per entry, and both Grava and a
    ''' successful Inicializa clear it.
    ''' </summary>
    Private glfItensExcluidos As New clsContainer

    Public Property Index() As Integer
        Get
            Return glfDados.Index
        End Get
        Set(ByVal value As Integer)
            glfDados.Index = value
        End Set
    End Property

    ' Indica que é o final da coleção de itens
    Public ReadOnly Property EOF() As Boolean
        Get
            Return glfDados.EOF
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        Me.glfDados.Insert()
        ' The new row takes the key from the last Inicializa or Grava call, so call one of them
        ' before inserting.
        Me.glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger = glfFK_AjusteAudesp
    End Sub

    Public Sub Delete()
        ' Only rows with a positive PKID are copied for deletion; other rows are simply dropped
        ' from the cache.
        If (Me.PKID > 0) Then
            Me.glfItensExcluidos.Insert()
            ' The current row must be copied before glfDados.Delete, because the delete removes it
            ' from the cache.
            Me.glfItensExcluidos.LoadRecordFromContainer(Me.glfDados)
        End If
        Me.glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' Applies the same PKID > 0 rule as Delete to every cached row at once, before the cache
        ' is emptied.
        Me.glfItensExcluidos.LoadFromContainer(Me.glfDados, "PKID > 0", True)
        Me.glfDados.DeleteAll()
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

    ''' <summary>
    ''' Read-only because the value comes from the table; Delete, DeleteAll and the later DELETE
    ''' statements rely on it.
    ''' </summary>
    Public ReadOnly Property PKID() As Integer
        Get
            Return glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property

    Public ReadOnly Property FK_AJUSTEAUDESP() As Integer
        Get
            Return glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger
        End Get
    End Property

    Public Property CD_FORNECEDOR() As Integer
        Get
            Return glfDados.FieldByName("CD_FORNECEDOR").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfDados.FieldByName("CD_FORNECEDOR").AsInteger = value
        End Set
    End Property

    Public Property DT_PUBLICACAO() As Date
        Get
            Return glfDados.FieldByName("DT_PUBLICACAO").AsDate
        End Get
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_PUBLICACAO").AsDate = value
        End Set
    End Property

    ''' <summary>
    ''' The field is read as an integer and narrowed to Short on return.
    ''' </summary>
    Public Property CD_TPVEICULO() As Short
        Get
            Return glfDados.FieldByName("CD_TPVEICULO").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("CD_TPVEICULO").AsInteger = value
        End Set
    End Property

    Public WriteOnly Property DS_PUBLICACAO_FLS() As String
        Set(ByVal value As String)
            glfDados.FieldByName("DS_PUBLICACAO_FLS").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' When no saved value exists, Inicializa supplies a default based on the vehicle type.
    ''' </summary>
    Public Property FL_ATOSOFICIAIS() As String
        Get
            Return glfDados.FieldByName("FL_ATOSOFICIAIS").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("FL_ATOSOFICIAIS").AsString = value
        End Set
    End Property

    ' Não é gravado na tabela de ajustes
    Public ReadOnly Property Descricao() As String
        Get
            Return glfDados.FieldByName("Descricao").AsString
        End Get
    End Property

    ' Inicializa uma cache local contendo informações sobre o AJUSTEAUDESP_VEICULOS e os TIPOS de VEICULOS (divulgação de contratos de SP)
    Public Function Inicializa(ByVal pardtAnoInstrumentoContratual As Short, _
                               ByVal parnrInstrumentoContratual As Integer, _
                               ByVal partpInstrumentoContratual As Short, _
                               ByVal parcdUnidadeGestora As Integer, _
                               ByVal parnrTermoAditivo As Integer, _
                               ByVal parFK_AJUSTEAUDESP As Integer) As Boolean

        ' Starts as Nothing, which VB string concatenation treats as an empty string.
        Dim vlAuxX As String = Nothing
        Dim vlRetorno As Boolean = False

        ' Atribui globais
        Me.glfFK_AjusteAudesp = parFK_AJUSTEAUDESP

        vlAuxX = vlAuxX & "SELECT V.PKID,"
        vlAuxX = vlAuxX & "       V.FK_AJUSTEAUDESP,"

        vlAuxX = vlAuxX & "       D.CD_FORNECEDOR,"
        vlAuxX = vlAuxX & "       D.DT_PUBLICACAO,"
        vlAuxX = vlAuxX & "       D.CD_TPVEICULO,"
        ' Keeps a saved flag when there is one; otherwise types 1, 2 and 7 default to 'S' and the
        ' rest to 'N'. For example, an unsaved type 7 row shows 'S' and an unsaved type 3 row
        ' shows 'N'.
        vlAuxX = vlAuxX & "       COALESCE(V.FL_ATOSOFICIAIS, CASE WHEN D.CD_TPVEICULO IN (1, 2, 7) THEN 'S' ELSE 'N' END) AS FL_ATOSOFICIAIS,"
        vlAuxX = vlAuxX & "       D.Descricao"
        ' D is the divulgation query, so every row it returns appears in the cache; the LEFT JOINs
        ' add saved data only where it matches.
        vlAuxX = vlAuxX & "  FROM (" & modCamposTCE.fugMontaSQLDivulgacaoContratoSP() & ") AS D"

        vlAuxX = vlAuxX & "  LEFT JOIN AJUSTEAUDESP A"
        vlAuxX = vlAuxX & "    ON A.DT_ANO_INSTRUMENTO_CONTRATUAL = D.dtAnoInstrumentoContratual"
        vlAuxX = vlAuxX & "   AND A.NR_INSTRUMENTO_CONTRATUAL = D.nrInstrumentoContratual"
        vlAuxX = vlAuxX & "   AND A.CD_UNIDADE_GESTORA = D.cdUnidadeGestora"
        ' A null NR_TERMO_ADITIVO counts as 0, so it matches a divulgation row whose
        ' nrTermoAditivo is 0.
        vlAuxX = vlAuxX & "   AND COALESCE(A.NR_TERMO_ADITIVO, 0) = D.nrTermoAditivo"

        vlAuxX = vlAuxX & "  LEFT JOIN AJUSTEAUDESP_VEICULOS V"
        vlAuxX = vlAuxX & "    ON V.FK_AJUSTEAUDESP = A.PKID"
        ' A null supplier on both sides is compared as 0, so rows without a supplier still match.
        vlAuxX = vlAuxX & "   AND COALESCE(V.CD_FORNECEDOR, 0) = COALESCE(D.CD_FORNECEDOR, 0)"
        vlAuxX = vlAuxX & "   AND V.DT_PUBLICACAO = D.DT_PUBLICACAO"
        vlAuxX = vlAuxX & "   AND V.CD_TPVEICULO = D.CD_TPVEICULO"

        ' With a known key, rows are filtered on A.PKID, so divulgation rows without a matching
        ' AJUSTEAUDESP are left out; otherwise the five contract values filter D directly.
        If (parFK_AJUSTEAUDESP <> 0) Then
            vlAuxX = vlAuxX & " WHERE A.PKID = " & parFK_AJUSTEAUDESP
        Else
            vlAuxX = vlAuxX & " WHERE D.dtAnoInstrumentoContratual = " & pardtAnoInstrumentoContratual
            vlAuxX = vlAuxX & "   AND D.nrInstrumentoContratual = " & parnrInstrumentoContratual
            vlAuxX = vlAuxX & "   AND D.tpInstrumentoContratual = " & partpInstrumentoContratual
            vlAuxX = vlAuxX & "   AND D.cdUnidadeGestora = " & parcdUnidadeGestora
            vlAuxX = vlAuxX & "   AND D.nrTermoAditivo = " & parnrTermoAditivo
        End If

        ' Materializa os dados da divulgação
        If Me.glfDados.LoadFromSQL(vlAuxX, Nothing, 0, False) Then

            ' After a reload, any pending deletions refer to the old cache, so they are discarded.
            glfItensExcluidos.DeleteAll()
            vlRetorno = True

        End If

        Inicializa = vlRetorno

    End Function

    Public Function Grava(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean

        Dim vlAuxX As String = ""
        Dim vlTemAlteracao As Boolean = False
        Dim vlRetorno As Boolean = False

        ' Atribui globais
        Me.glfFK_AjusteAudesp = parFK_AJUSTEAUDESP

        ' Walks every cached row from the first; a reload at the end changes the cursor.
        Me.MoveFirst()

        Do While Not EOF

            vlAuxX = Nothing

            ' A row counts as existing when any table row has the same key and vehicle type. In
            ' that case the UPDATE below rewrites every table row with that pair.
            If Me.AjusteExiste(parFK_AJUSTEAUDESP, Me.CD_TPVEICULO) Then

                ' Como já existe, apenas atualiza
                vlAuxX = vlAuxX & "UPDATE AJUSTEAUDESP_VEICULOS"
                ' Each value is turned into SQL text by fugAjustaCampoSQL, using the container
                ' data type given.
                vlAuxX = vlAuxX & "   SET FK_AJUSTEAUDESP = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parFK_AJUSTEAUDESP, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "     , CD_FORNECEDOR = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "     , DT_PUBLICACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.DT_PUBLICACAO, enuContainerDataType.ctnDATA, False)
                vlAuxX = vlAuxX & "     , CD_TPVEICULO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.CD_TPVEICULO, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "     , FL_ATOSOFICIAIS = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.FL_ATOSOFICIAIS, enuContainerDataType.ctnSTRING, False)
                vlAuxX = vlAuxX & " WHERE FK_AJUSTEAUDESP = " & parFK_AJUSTEAUDESP
                vlAuxX = vlAuxX & "   AND CD_TPVEICULO = " & Me.CD_TPVEICULO

            Else

                ' Faz a inclusão de um novo registro
                vlAuxX = vlAuxX & "INSERT INTO AJUSTEAUDESP_VEICULOS"
                vlAuxX = vlAuxX & "      (FK_AJUSTEAUDESP,"
                vlAuxX = vlAuxX & "       CD_FORNECEDOR,"
                vlAuxX = vlAuxX & "       DT_PUBLICACAO,"
                vlAuxX = vlAuxX & "       CD_TPVEICULO,"
                vlAuxX = vlAuxX & "       FL_ATOSOFICIAIS)"
                vlAuxX = vlAuxX & " VALUES ("
                vlAuxX = vlAuxX & "         " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parFK_AJUSTEAUDESP, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "       , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "       , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.DT_PUBLICACAO, enuContainerDataType.ctnDATA, False)
                vlAuxX = vlAuxX & "       , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.CD_TPVEICULO, enuContainerDataType.ctnINT, False)
                vlAuxX = vlAuxX & "       , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Me.FL_ATOSOFICIAIS, enuContainerDataType.ctnSTRING, False)
                vlAuxX = vlAuxX & "       )"

            End If

            ' Executa a gravação do registro
            If Not SULibrary.modSUSQL.supExecutaSQL(vlAuxX, 0, Nothing) Then
                Exit Function
            Else
                vlTemAlteracao = True
            End If

            ' Próximo
            Me.MoveNext()

        Loop

        ' Executa as EXCLUSÕES
        glfItensExcluidos.MoveFirst()
        Do While Not glfItensExcluidos.EOF
            vlAuxX = Nothing
            vlAuxX = vlAuxX & "DELETE"
            vlAuxX = vlAuxX & "  FROM AJUSTEAUDESP_VEICULOS"
            ' Uses the PKID captured when the row was deleted from the cache.
            vlAuxX = vlAuxX & " WHERE PKID = " & Me.glfItensExcluidos.FieldByName("PKID").AsInteger
            If Not modSUSQL.supExecutaSQL(vlAuxX, 0, Nothing) Then
                Exit Function
            Else
                Me.glfItensExcluidos.MoveNext()
            End If
        Loop

        ' Recarrega a CACHE se houve alteração
        If vlTemAlteracao Then
            ' Le os itens informados
            Inicializa(0, 0, 0, 0, 0, parFK_AJUSTEAUDESP)
        End If

        ' Limpa o CACHE de itens excluídos
        glfItensExcluidos.DeleteAll()
        vlRetorno = True

        ' Fim da função
        Grava = vlRetorno

    End Function

    ' Exclui os itens do Ajuste Audesp - Só foi chamada na rotina de Remover Arquivos TCE (rotina que av. após o fechamento)
    Public Function Exclui(ByVal parFK_AJUSTEAUDESP As Integer,
                           Optional ByVal parCD_TPVEICULO As Int16 = 0) As Boolean

        Dim vlAuxX As String = Nothing
        Dim vlRetorno As Boolean = False

        ' Monta o comando SQL
        vlAuxX = vlAuxX & "DELETE AJUSTEAUDESP_VEICULOS"
        vlAuxX = vlAuxX & " WHERE FK_AJUSTEAUDESP = " & parFK_AJUSTEAUDESP

        ' Acrescenta parâmetros opcionais
        If parCD_TPVEICULO > 0 Then
            vlAuxX = vlAuxX & " AND CD_TPVEICULO = " & parCD_TPVEICULO
        End If

        ' Executa o comando SQL
        If SULibrary.modSUSQL.supExecutaSQL(vlAuxX, 0, Nothing) Then
            vlRetorno = True
        End If

        Exclui = vlRetorno

    End Function

    ' Função que verifica se o veículo está lançado para um determinado ajuste e unidade
    ' (a PRIMARY KEY <cd_fornecedor, dt_publicacao, pr_fornecedor, cd_tpveiculo> não é definida nesta tabela!)
    Private Function AjusteExiste(ByVal idAjusteAudesp As Integer,
                                  ByVal codigoTipoVeiculo As Integer) As Boolean

        ' Looks for any row with this key and vehicle type; clsSQL.LerValorAsBoolean turns the
        ' returned PKID into the result.
        Dim comandoSQL As String = String.Format(" SELECT PKID 
                                           FROM AJUSTEAUDESP_VEICULOS 
                                           WHERE FK_AJUSTEAUDESP = {0} 
                                             AND CD_TPVEICULO = {1} ",
                                                     idAjusteAudesp,
                                                     codigoTipoVeiculo)

        Return Global.[AS].Comum.clsSQL.LerValorAsBoolean(comandoSQL)

    End Function

End Class
