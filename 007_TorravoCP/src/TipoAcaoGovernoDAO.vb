' Reads and writes government action types in the TIPO_ACAO_GOVERNO table of the PA database.
' GravaTipoAcao inserts when the ID is 0 and updates otherwise. On insert it takes the next CODIGO
' from ObterProximaNumeracao before writing, and reads the new ID back through ObterUltimoID after
' a successful write, so these calls must happen in that order. The two lookups by ID and by code
' fill a TipoAcaoGovernoDTO from one row. ObterTipoAcaoPorAcao first finds the type ID on a
' ProjetoAtividade row in the movement database and then delegates to ObterTipoAcaoPorID.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class TipoAcaoGovernoDAO
    ''' <summary>
    ''' The passed object is updated in place on insert, so the caller sees the stored CODIGO and ID
    ''' without re-reading the record.
    ''' </summary>
    Public Function GravaTipoAcao(ByVal parObjTipoAcao As TipoAcaoGovernoDTO) As Boolean
        ' Any runtime error jumps to the closing label. Before the write this leaves the default
        ' False; after a successful write it leaves True but with ID still 0.
        On Error GoTo ERRO_GRAVA_TIPO_ACAO

        Dim objContainer As New clsContainerDB
        Dim fINCLUI As Boolean

        ' A record that has not been stored yet carries ID 0; any other ID is written as an update
        ' of that row.
        fINCLUI = parObjTipoAcao.ID = 0

        objContainer.Inicializar("TIPO_ACAO_GOVERNO", enuBancoFinanceira.enuPA, TipoParametro.ODBC)
        objContainer.Servico = If(fINCLUI, enumContainerDBServico.enuInsert, enumContainerDBServico.enuUpdate)
        objContainer.CampoID = "ID"
        objContainer.CamposChave = "CODIGO"

        ' The code is assigned before the fields are copied into the container, so the new number
        ' is the one written. For example, with a highest CODIGO of 7 the new type gets 8.
        If fINCLUI Then parObjTipoAcao.CODIGO = Me.ObterProximaNumeracao()

        objContainer("CODIGO").AsInteger = parObjTipoAcao.CODIGO
        objContainer("DESCRICAO").AsString = parObjTipoAcao.DESCRICAO

        GravaTipoAcao = objContainer.Executar

        ' @@IDENTITY reports the last identity value produced on the connection, so this read must
        ' follow the insert directly.
        If GravaTipoAcao And fINCLUI Then parObjTipoAcao.ID = Me.ObterUltimoID()

ERRO_GRAVA_TIPO_ACAO:
    End Function

    Public Function ExcluirTipoAcao(ByVal parIdTipoAcaoGoverno As Integer) As Boolean
        ExcluirTipoAcao = supExecutaSQL("DELETE FROM TIPO_ACAO_GOVERNO WHERE ID = " & parIdTipoAcaoGoverno, 0, glbDataBasePAODBC)
    End Function

    Public Function ObterUltimoID() As Integer
        ObterUltimoID = supValorSQL("SELECT @@IDENTITY as ID", 512, glbDataBasePAODBC, "ID", -1)
    End Function

    Public Function ObterProximaNumeracao() As Integer
        ' The next code is one above the current highest. For example, codes 1, 2 and 5 give 6,
        ' because gaps are not reused.
        ObterProximaNumeracao = supValorSQL("SELECT MAX(CODIGO)+1 CODIGO FROM TIPO_ACAO_GOVERNO", 512, glbDataBasePAODBC, "CODIGO", 1)
    End Function

    ''' <summary>
    ''' TOP 1 stops at the first match. This only needs to know whether any project or activity row
    ''' references the type.
    ''' </summary>
    Public Function ExisteTipoAcaoRelacionadoComProjetoAtividade(ByVal parTipoAcaoGoverno As Integer) As Boolean
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT TOP 1 1"
        strSQL = strSQL & " FROM PPAPROJETOATIVIDADE"
        strSQL = strSQL & " WHERE ID_TIPO_ACAO_GOVERNO = " & parTipoAcaoGoverno

        ExisteTipoAcaoRelacionadoComProjetoAtividade = supExisteSQL(strSQL, 512, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' If no row matches, the result is a new DTO with ID 0, CODIGO 0 and empty DESCRICAO. If the
    ''' query fails, the result is Nothing, because it is assigned only inside the success branch.
    ''' </summary>
    Public Function ObterTipoAcaoPorID(ByVal parID As Integer) As TipoAcaoGovernoDTO
        Dim strSQL As String
        Dim objRec As DAORecordset
        Dim objTipoAcao As New TipoAcaoGovernoDTO

        strSQL = ""
        strSQL = strSQL & " SELECT * FROM TIPO_ACAO_GOVERNO"
        strSQL = strSQL & " WHERE ID = " & parID

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRec) Then
            If objRec.EOF = False Then
                objTipoAcao.ID = objRec("Id").Value
                objTipoAcao.CODIGO = objRec("Codigo").Value
                objTipoAcao.DESCRICAO = objRec("Descricao").Value
            End If

            objRec.Close()

            ObterTipoAcaoPorID = objTipoAcao
        End If
    End Function

    ''' <summary>
    ''' Same as ObterTipoAcaoPorID, but matched on CODIGO, with the same empty-DTO and Nothing
    ''' outcomes.
    ''' </summary>
    Public Function ObterTipoAcaoPorCodigo(ByVal parCodigo As Integer) As TipoAcaoGovernoDTO
        Dim strSQL As String
        Dim objRec As DAORecordset
        Dim objTipoAcao As New TipoAcaoGovernoDTO

        strSQL = ""
        strSQL = strSQL & " SELECT * FROM TIPO_ACAO_GOVERNO"
        strSQL = strSQL & " WHERE CODIGO = " & parCodigo

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRec) Then
            If objRec.EOF = False Then
                objTipoAcao.ID = objRec("Id").Value
                objTipoAcao.CODIGO = objRec("Codigo").Value
                objTipoAcao.DESCRICAO = objRec("Descricao").Value
            End If

            objRec.Close()

            ObterTipoAcaoPorCodigo = objTipoAcao
        End If
    End Function

    ''' <summary>
    ''' The value read is stored in a Short before the lookup, and the lookup runs against the PA
    ''' database rather than the movement database that holds ProjetoAtividade.
    ''' </summary>
    Public Function ObterTipoAcaoPorAcao(parcdDestino As Short, parcdProjetoAtividade As Short, parcdSubprojetoSubatividade As Short) As TipoAcaoGovernoDTO
        Dim strSQL As String
        Dim fldTipoAcao As Short

        strSQL = ""
        strSQL &= "SELECT ID_TIPO_ACAO_GOVERNO TIPOACAO FROM ProjetoAtividade"
        strSQL &= " WHERE cdDestino = " & parcdDestino
        strSQL &= "   AND cdProjetoAtividade = " & parcdProjetoAtividade
        strSQL &= "   AND cdSubprojetoSubatividade = " & parcdSubprojetoSubatividade

        fldTipoAcao = supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "TIPOACAO", 0)

        Return Me.ObterTipoAcaoPorID(fldTipoAcao)
    End Function

End Class
