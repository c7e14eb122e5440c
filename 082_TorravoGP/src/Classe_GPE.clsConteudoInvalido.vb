' Keeps an in-memory list of invalid-content entries and moves them between grids and the
' eSocial_Diagnostico tables. Each entry is keyed by an id plus functionality, group, subgroup and
' field codes, and holds a list of invalid text values. Salvar turns grid rows into entries and
' upserts them into the array; lookups then find an entry exactly by id or by the most specific
' code match. CarregarConteudoSalvo fills the array from the database for the current user.
' Persistir deletes that user's saved rows for a diagnostic type, then rewrites one row per grid
' record plus its content rows, while PopulaConteudoInvalidoGrid copies an entry's values into a
' grid and rebuilds the UNION fragment returned by GetSQLLocal.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6ArrayMethods

Friend Class clsConteudoInvalido
    ''' <summary>
    ''' Always keeps one unused slot at its highest index. Appends write into that slot and then
    ''' grow the array by one, and every search loop stops one short of the value UBound6 returns.
    ''' So with three entries the array has four slots and only indices 0 to 2 are read.
    ''' </summary>
    Dim arrConteudosInvalidos() As ConteudoInvalido
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
    Private Sub Class_Initialize_VB6()
        ' Starts with a single empty slot, so a fresh instance has no readable entries and every
        ' lookup returns Nothing or False.
        ReDim arrConteudosInvalidos(0)
    End Sub
    ''' <summary>
    ''' Most specific level: an entry must match all four codes. A field code of 0 means no field
    ''' was given, so nothing is searched.
    ''' </summary>
    Private Function GetByCampo(CdCampo As Integer, CdSubGrupo As Integer, CdGrupo As Integer, CdFuncionalidade As Int16) As ConteudoInvalido
        GetByCampo = Nothing
        If CdCampo = 0 Then Exit Function
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Campo = CdCampo And
                    arrConteudosInvalidos(i).Subgrupo = CdSubGrupo And
                    arrConteudosInvalidos(i).Grupo = CdGrupo And
                    arrConteudosInvalidos(i).Funcionalidade = CdFuncionalidade Then

                GetByCampo = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Subgroup level: only entries whose field code is 0 can match, so entries tied to a specific
    ''' field are never returned here. A subgroup code of 0 skips the search.
    ''' </summary>
    Private Function GetBySubGrupo(CdSubGrupo As Integer, CdGrupo As Integer, CdFuncionalidade As Int16) As ConteudoInvalido
        GetBySubGrupo = Nothing
        If CdSubGrupo = 0 Then Exit Function
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Campo = 0 And
                    arrConteudosInvalidos(i).Subgrupo = CdSubGrupo And
                    arrConteudosInvalidos(i).Grupo = CdGrupo And
                    arrConteudosInvalidos(i).Funcionalidade = CdFuncionalidade Then
                GetBySubGrupo = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Group level: the entry must have subgroup and field both 0 and match the group and
    ''' functionality. The first match in array order wins.
    ''' </summary>
    Private Function GetByGrupo(CdGrupo As Integer, CdFuncionalidade As Int16) As ConteudoInvalido
        GetByGrupo = Nothing
        If CdGrupo = 0 Then Exit Function
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Grupo = CdGrupo And
                    arrConteudosInvalidos(i).Subgrupo = 0 And
                    arrConteudosInvalidos(i).Campo = 0 And
                    arrConteudosInvalidos(i).Funcionalidade = CdFuncionalidade Then
                GetByGrupo = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Broadest level: matches entries registered for the functionality alone, with group, subgroup
    ''' and field all 0.
    ''' </summary>
    Private Function GetByFuncionalidade(CdFuncionalidade As Int16) As ConteudoInvalido
        GetByFuncionalidade = Nothing
        If CdFuncionalidade = 0 Then Exit Function
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Grupo = 0 And
                    arrConteudosInvalidos(i).Subgrupo = 0 And
                    arrConteudosInvalidos(i).Campo = 0 And
                    arrConteudosInvalidos(i).Funcionalidade = CdFuncionalidade Then
                GetByFuncionalidade = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Tries the levels from narrowest to broadest and returns the first hit. Example:
    ''' functionality 3, group 5, subgroup 0, field 0 skips the field and subgroup searches because
    ''' their codes are 0. It then returns an entry stored as 3/5/0/0 if present, otherwise one
    ''' stored as 3/0/0/0.
    ''' </summary>
    Public Function GetConteudoInvalidoMaisEspecifico(CdFuncionalidade As Int16, CdGrupo As Integer, CdSubGrupo As Integer, CdCampo As Integer) As ConteudoInvalido
        GetConteudoInvalidoMaisEspecifico = GetByCampo(CdCampo, CdSubGrupo, CdGrupo, CdFuncionalidade)
        If GetConteudoInvalidoMaisEspecifico IsNot Nothing Then Exit Function
        GetConteudoInvalidoMaisEspecifico = GetBySubGrupo(CdSubGrupo, CdGrupo, CdFuncionalidade)
        If GetConteudoInvalidoMaisEspecifico IsNot Nothing Then Exit Function
        GetConteudoInvalidoMaisEspecifico = GetByGrupo(CdGrupo, CdFuncionalidade)
        If GetConteudoInvalidoMaisEspecifico IsNot Nothing Then Exit Function
        GetConteudoInvalidoMaisEspecifico = GetByFuncionalidade(CdFuncionalidade)
    End Function
    ''' <summary>
    ''' An exact id match on the row's HANDLE takes priority over the code cascade. The row's codes
    ''' are only used when no entry carries that id.
    ''' </summary>
    Public Function GetConteudoInvalidoMaisEspecificoByGrid(parGrid As SULibrary.clsGridData) As ConteudoInvalido
        GetConteudoInvalidoMaisEspecificoByGrid = GetConteudoInvalidoPrecisoById(parGrid.Dados.Fields("HANDLE").AsInteger)
        If GetConteudoInvalidoMaisEspecificoByGrid IsNot Nothing Then Exit Function
        GetConteudoInvalidoMaisEspecificoByGrid = GetConteudoInvalidoMaisEspecifico(parGrid.Dados.Fields("Funcionalidade").AsInteger,
                                                                                    parGrid.Dados.Fields("Grupo").AsInteger,
                                                                                    parGrid.Dados.Fields("SubGrupo").AsInteger,
                                                                                    parGrid.Dados.Fields("cdCampo").AsInteger)
    End Function

    ''' <summary>
    ''' Reads the keys from the current row of the main grid, then walks every row of the second
    ''' grid from the first, adding each non-empty value. The second grid is left positioned at EOF.
    ''' </summary>
    Public Function CriaConteudoInvalido(gridPrincipal As SULibrary.clsGridData, gridConteudoInvalido As SULibrary.clsGridData) As ConteudoInvalido
        Dim conteudoInvalido As ConteudoInvalido = New ConteudoInvalido
        conteudoInvalido.id = gridPrincipal.Dados.Fields("HANDLE").AsInteger
        conteudoInvalido.Funcionalidade = gridPrincipal.Dados.Fields("Funcionalidade").AsInteger
        conteudoInvalido.Grupo = gridPrincipal.Dados.Fields("Grupo").AsInteger
        conteudoInvalido.Subgrupo = gridPrincipal.Dados.Fields("SubGrupo").AsInteger
        conteudoInvalido.Campo = gridPrincipal.Dados.Fields("cdCampo").AsInteger

        gridConteudoInvalido.Dados.MoveFirst()
        Do While Not gridConteudoInvalido.Dados.EOF
            If gridConteudoInvalido.Dados.Fields("ConteudoInvalido").AsString <> "" Then
                conteudoInvalido.AddConteudoInvalido(gridConteudoInvalido.Dados.Fields("ConteudoInvalido").AsString)
            End If

            gridConteudoInvalido.Dados.MoveNext()
        Loop

        CriaConteudoInvalido = conteudoInvalido
    End Function
    ''' <summary>
    ''' Same keys as CriaConteudoInvalido but with no values, so the result serves only as a search
    ''' key.
    ''' </summary>
    Public Function CriaConteudoInvalidoSimples(gridPrincipal As SULibrary.clsGridData) As ConteudoInvalido
        Dim conteudoInvalido As New ConteudoInvalido
        conteudoInvalido.id = gridPrincipal.Dados.Fields("HANDLE").AsInteger
        conteudoInvalido.Funcionalidade = gridPrincipal.Dados.Fields("Funcionalidade").AsInteger
        conteudoInvalido.Grupo = gridPrincipal.Dados.Fields("Grupo").AsInteger
        conteudoInvalido.Subgrupo = gridPrincipal.Dados.Fields("SubGrupo").AsInteger
        conteudoInvalido.Campo = gridPrincipal.Dados.Fields("cdCampo").AsInteger


        CriaConteudoInvalidoSimples = conteudoInvalido
    End Function
    ''' <summary>
    ''' Upsert keyed on id plus all four codes. A matching entry is replaced in place; otherwise the
    ''' new entry fills the spare tail slot and a new spare slot is added.
    ''' </summary>
    Public Sub Salvar(gridPrincipal As SULibrary.clsGridData, gridConteudoInvalido As SULibrary.clsGridData)
        Dim conteudoInvalido As ConteudoInvalido = CriaConteudoInvalido(gridPrincipal, gridConteudoInvalido)
        If ConteudoInvalidoExisteNoArray(conteudoInvalido) Then
            arrConteudosInvalidos(RetornaIndiceArrayConteudoInvalido(conteudoInvalido)) = conteudoInvalido
        Else
            ' Writing before growing keeps the spare-slot rule: the old tail becomes the new entry
            ' and ReDim Preserve adds the empty slot after it.
            arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1)) = conteudoInvalido
            ReDim Preserve arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1) + 1)
        End If
    End Sub
    ''' <summary>
    ''' Compares all five keys, so entries with the same codes but different ids count as distinct.
    ''' </summary>
    Public Function ConteudoInvalidoExisteNoArray(conteudo As ConteudoInvalido) As Boolean
        ConteudoInvalidoExisteNoArray = False
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Campo = conteudo.Campo And
                arrConteudosInvalidos(i).Subgrupo = conteudo.Subgrupo And
                arrConteudosInvalidos(i).Grupo = conteudo.Grupo And
                arrConteudosInvalidos(i).Funcionalidade = conteudo.Funcionalidade And
                arrConteudosInvalidos(i).id = conteudo.id Then

                ConteudoInvalidoExisteNoArray = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Returns 0 both for a match at the first slot and for no match, so callers must confirm
    ''' existence first, as Salvar does.
    ''' </summary>
    Public Function RetornaIndiceArrayConteudoInvalido(conteudo As ConteudoInvalido) As Short
        RetornaIndiceArrayConteudoInvalido = 0
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Campo = conteudo.Campo And
                arrConteudosInvalidos(i).Subgrupo = conteudo.Subgrupo And
                arrConteudosInvalidos(i).Grupo = conteudo.Grupo And
                arrConteudosInvalidos(i).Funcionalidade = conteudo.Funcionalidade And
                arrConteudosInvalidos(i).id = conteudo.id Then

                RetornaIndiceArrayConteudoInvalido = i
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Builds the full entry from both grids only to test its keys. The values read from the second
    ''' grid do not affect the result, but the second grid's cursor still moves to EOF.
    ''' </summary>
    Public Function ConteudoInvalidoExisteNoArrayByGrid(gridPrincipal As SULibrary.clsGridData, gridConteudoInvalido As SULibrary.clsGridData) As Boolean
        Dim conteudoInvalido As ConteudoInvalido = CriaConteudoInvalido(gridPrincipal, gridConteudoInvalido)
        ConteudoInvalidoExisteNoArrayByGrid = ConteudoInvalidoExisteNoArray(conteudoInvalido)
    End Function
    ''' <summary>
    ''' Looks first for an entry whose id equals the row's HANDLE. Failing that, it builds a key
    ''' from the row and returns the entry that matches all five keys, or Nothing.
    ''' </summary>
    Public Function GetConteudoInvalidoPreciso(gridPrincipal As SULibrary.clsGridData) As ConteudoInvalido
        GetConteudoInvalidoPreciso = Nothing
        Dim ConteudoInvalidoItem = GetConteudoInvalidoPrecisoById(gridPrincipal.Dados.Fields("HANDLE").AsInteger)
        If ConteudoInvalidoItem IsNot Nothing Then
            GetConteudoInvalidoPreciso = ConteudoInvalidoItem
            Exit Function
        End If

        ' This key carries the HANDLE as its id too, so only entries whose id and four codes all
        ' equal the row's can match.
        ConteudoInvalidoItem = CriaConteudoInvalidoSimples(gridPrincipal)
        If ConteudoInvalidoExisteNoArray(ConteudoInvalidoItem) = False Then
            GetConteudoInvalidoPreciso = Nothing
            Exit Function
        End If
        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).Campo = ConteudoInvalidoItem.Campo And
                arrConteudosInvalidos(i).Subgrupo = ConteudoInvalidoItem.Subgrupo And
                arrConteudosInvalidos(i).Grupo = ConteudoInvalidoItem.Grupo And
                arrConteudosInvalidos(i).Funcionalidade = ConteudoInvalidoItem.Funcionalidade And
                arrConteudosInvalidos(i).id = ConteudoInvalidoItem.id Then
                GetConteudoInvalidoPreciso = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Clears the target grid before filling it, so a row with no stored entry leaves it empty. The
    ''' loop inserts one grid row for each index from 0 up to and including the value
    ''' GetQuantidadeItens returns.
    ''' </summary>
    Public Sub PopulaConteudoInvalidoGrid(gridPrincipal As SULibrary.clsGridData, gridConteudoInvalido As SULibrary.clsGridData)
        gridConteudoInvalido.Dados.DeleteAll()
        Dim conteudoInvalido As ConteudoInvalido = GetConteudoInvalidoPreciso(gridPrincipal)
        If conteudoInvalido IsNot Nothing Then
            Dim i As Int16
            Dim qtd As Int16 = conteudoInvalido.GetQuantidadeItens()
            For i = 0 To qtd
                gridConteudoInvalido.Dados.Insert()
                gridConteudoInvalido.Dados.Fields("ConteudoInvalido").AsString = conteudoInvalido.GetItemByIndex(i)
            Next
        End If
        ' The refresh runs whether or not rows were added, and the SQL fragment is rebuilt from
        ' the main row's field code on every call.
        gridConteudoInvalido.Atualiza()
        SetSQL(gridPrincipal.Dados.Fields("CdCampo").AsInteger)
    End Sub
    ''' <summary>
    ''' The next id is the table's largest ID plus one, and COALESCE makes an empty table give 1. If
    ''' the query does not return 0, the function keeps the Integer default of 0.
    ''' </summary>
    Private Function GetNextIDDiagnosticoUsuario() As Integer
        Dim VBSQLRs As VBLibrary.DAORecordset
        If SULibrary.modSUSQL.supCreateRecordset("SELECT COALESCE(MAX(ID),0) AS ID FROM eSocial_Diagnostico_Usuario",
                                                 0,
                                                 Nothing,
                                                 SULibrary.modSUSQL.glbDataBaseODBC,
                                                 SULibrary.TipoRecordset.SQLOpenStaticRecordset,
                                                 SULibrary.modSUSQL.glbPlataforma,
                                                 VBSQLRs) = 0 Then
            GetNextIDDiagnosticoUsuario = VBSQLRs("ID").Value + 1
        End If

    End Function
    ''' <summary>
    ''' Same scheme as GetNextIDDiagnosticoUsuario, for the content table; it is queried once per
    ''' inserted content row.
    ''' </summary>
    Private Function GetNextIDDiagnosticoUsuarioConteudo() As Integer
        Dim VBSQLRs As VBLibrary.DAORecordset
        If SULibrary.modSUSQL.supCreateRecordset("SELECT COALESCE(MAX(ID),0) AS ID FROM eSocial_Diagnostico_Usuario_Conteudo",
                                                 0,
                                                 Nothing,
                                                 SULibrary.modSUSQL.glbDataBaseODBC,
                                                 SULibrary.TipoRecordset.SQLOpenStaticRecordset,
                                                 SULibrary.modSUSQL.glbPlataforma,
                                                 VBSQLRs) = 0 Then
            GetNextIDDiagnosticoUsuarioConteudo = VBSQLRs("ID").Value + 1
        End If

    End Function
    ''' <summary>
    ''' Saved rows for this user and type are removed first, so the grid's rows replace them rather
    ''' than adding to them. For each row the parent record is written and its returned id is passed
    ''' on to the content rows.
    ''' </summary>
    Public Sub Persistir(TipoDiagnostico As Int16, parGrid As SULibrary.clsGridData)
        LimpaFiltosSalvos(TipoDiagnostico)
        parGrid.Dados.MoveFirst()
        Do While Not parGrid.Dados.EOF
            Dim i As Integer = GravaItemDiagnostico(parGrid)
            Dim conteudoInvalido As ConteudoInvalido = GetConteudoInvalidoPreciso(parGrid)
            If conteudoInvalido IsNot Nothing Then
                GravaItemDiagnosticoConteudoInvalido(conteudoInvalido, i)
            End If

            parGrid.Dados.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Deletes content rows before their parent rows, since the content rows are selected through
    ''' the parent ids. The parent delete only runs when the first statement returns 0.
    ''' </summary>
    Private Sub LimpaFiltosSalvos(TipoDiagnostico As Short)
        Dim sSQL As String = ""
        sSQL += "DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO IN(        " &
                "  SELECT ID FROM eSocial_Diagnostico_Usuario WHERE CD_USUARIO = " & glbCdUsuario & " AND ID_DIAGNOSTICO IN( " &
                "     SELECT ID FROM eSocial_Diagnostico WHERE TP_DIAGNOSTICO = " & TipoDiagnostico &
                "  )                                                                                      " &
                ")                                                                                        "
        If supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLExecuteSQL, glbPlataforma) = 0 Then
            sSQL = ""
            sSQL += "  DELETE FROM eSocial_Diagnostico_Usuario WHERE CD_USUARIO = " & glbCdUsuario & " AND ID_DIAGNOSTICO IN( " &
                    "     SELECT ID FROM eSocial_Diagnostico WHERE TP_DIAGNOSTICO = " & TipoDiagnostico &
                    "  )                                                                                      "
            supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLExecuteSQL, glbPlataforma)
        End If
    End Sub
    ''' <summary>
    ''' Valida is stored as 1 only when the grid text is exactly "True"; any other text stores 0.
    ''' Returns the new id on success and 0 otherwise.
    ''' </summary>
    Public Function GravaItemDiagnostico(parGrid As SULibrary.clsGridData) As Integer
        Dim nextId As Integer = GetNextIDDiagnosticoUsuario()

        Dim Valida As Int16
        Dim sSQL As String = "INSERT INTO eSocial_Diagnostico_Usuario (ID,ID_DIAGNOSTICO,CD_USUARIO,VALIDA)"
        If parGrid.Dados.Fields("Valida").AsString <> "True" Then
            Valida = 0
        Else
            Valida = 1
        End If
        ' The row's HANDLE goes into ID_DIAGNOSTICO, linking the user row to the diagnostic
        ' record.
        sSQL += " VALUES(" & CStr(nextId) & "," & CStr(parGrid.Dados.Fields("HANDLE").AsInteger) & "," & glbCdUsuario & "," & CStr(Valida) & ")"

        If supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLExecuteSQL, glbPlataforma) = 0 Then
            GravaItemDiagnostico = nextId
        End If
    End Function


    ''' <summary>
    ''' Inserts one content row per non-blank value under the given parent id, taking a fresh id for
    ''' each. The first failed insert stops the loop, so later values are not written.
    ''' </summary>
    Public Sub GravaItemDiagnosticoConteudoInvalido(item As ConteudoInvalido, idPai As Integer)
        Dim i As Int16
        Dim j As Integer
        Dim sSQL As String = ""

        For i = 0 To item.GetQuantidadeItens()
            If Trim(item.GetItemByIndex(i)) <> "" Then
                j = GetNextIDDiagnosticoUsuarioConteudo()
                sSQL = "INSERT INTO eSocial_Diagnostico_Usuario_Conteudo (ID,ID_DIAGNOSTICO_USUARIO,DS_CONTEUDO_INVALIDO)"
                ' Single quotes in the value are doubled so the text stays inside the SQL string
                ' literal.
                sSQL += " VALUES(" + CStr(j) + "," + CStr(idPai) + ",'" + Replace(item.GetItemByIndex(i), "'", "''") + "')"

                If supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLExecuteSQL, glbPlataforma) <> 0 Then
                    Exit For
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Loads the current user's saved content for a diagnostic type and appends it to the array,
    ''' grouping the joined rows by the diagnostic ID.
    ''' </summary>
    Public Sub CarregarConteudoSalvo(TipoDiagnostico As Int16)

        Dim sSQL As String = ""
        sSQL += "SELECT DIAG.ID,DIAG.TP_DIAGNOSTICO,DIAG.CD_FUNCIONALIDADE,DIAG.CD_GRUPO,DIAG.CD_SUBGRUPO,DIAG.CD_CAMPO,DIAGCONTENT.DS_CONTEUDO_INVALIDO,DIAGCONTENT.DS_CONTEUDO_INVALIDO "
        sSQL += "FROM eSocial_Diagnostico DIAG "
        sSQL += "     INNER JOIN eSocial_Diagnostico_Usuario DIAGUSER ON (DIAGUSER.ID_DIAGNOSTICO=DIAG.ID) "
        sSQL += "   INNER JOIN eSocial_Diagnostico_Usuario_Conteudo DIAGCONTENT ON (DIAGCONTENT.ID_DIAGNOSTICO_USUARIO=DIAGUSER.ID) "
        sSQL += "WHERE DIAGUSER.CD_USUARIO = " & glbCdUsuario
        sSQL += "AND DIAG.TP_DIAGNOSTICO = " + CStr(TipoDiagnostico)
        sSQL += "AND RTRIM(DIAGCONTENT.DS_CONTEUDO_INVALIDO) <> '' "

        Dim VBSQLRs As VBLibrary.DAORecordset
        Dim ivCollectionItem As ConteudoInvalido
        If supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLOpenStaticRecordset, glbPlataforma, VBSQLRs) = 0 Then
            Dim centidade As ConteudoInvalido = Nothing
            Do While Not VBSQLRs.EOF
                ivCollectionItem = Me.CreateConteudoInvalido(VBSQLRs("ID").Value, VBSQLRs("CD_FUNCIONALIDADE").Value, VBSQLRs("CD_GRUPO").Value, VBSQLRs("CD_SUBGRUPO").Value, VBSQLRs("CD_CAMPO").Value)

                ' The first row becomes the current entry, so the ID comparison below matches and
                ' its text is added.
                If centidade Is Nothing Then
                    centidade = ivCollectionItem
                End If

                ' Rows with the same ID as the current entry add their text to it; a new ID
                ' flushes the current entry into the spare tail slot and starts a new one.
                ' Example: rows ID 7 'A', 7 'B', 9 'C' yield entry 7 holding A and B, stored when
                ' ID 9 arrives, and entry 9 holding C, stored after the loop.
                If centidade.id = ivCollectionItem.id Then
                    centidade.AddConteudoInvalido(VBSQLRs("DS_CONTEUDO_INVALIDO").Value)
                Else
                    arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1)) = centidade
                    ReDim Preserve arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1) + 1)

                    ivCollectionItem.AddConteudoInvalido(VBSQLRs("DS_CONTEUDO_INVALIDO").Value)
                    centidade = ivCollectionItem
                End If

                VBSQLRs.MoveNext()
            Loop
            ' Stores the last entry, which the loop never flushes. With no rows centidade stays
            ' Nothing and the array is unchanged. Loaded entries are appended without the
            ' duplicate check Salvar performs.
            If centidade IsNot Nothing Then
                arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1)) = centidade
                ReDim Preserve arrConteudosInvalidos(UBound6(arrConteudosInvalidos, 1) + 1)
            End If
        End If

    End Sub
    Private Function CreateConteudoInvalido(ID As Integer, Funcionalidade As Integer, Grupo As Integer, SubGrupo As Integer, Campo As Integer) As ConteudoInvalido

        CreateConteudoInvalido = New ConteudoInvalido()
        CreateConteudoInvalido.id = ID
        CreateConteudoInvalido.Funcionalidade = Funcionalidade
        CreateConteudoInvalido.Grupo = Grupo
        CreateConteudoInvalido.Subgrupo = SubGrupo
        CreateConteudoInvalido.Campo = Campo

    End Function
    ''' <summary>
    ''' Returns the first entry with the given id, ignoring the four codes.
    ''' </summary>
    Private Function GetConteudoInvalidoPrecisoById(ID As Integer) As ConteudoInvalido
        GetConteudoInvalidoPrecisoById = Nothing

        Dim i As Int16
        For i = 0 To UBound6(arrConteudosInvalidos, 1) - 1
            If arrConteudosInvalidos(i).id = ID Then
                GetConteudoInvalidoPrecisoById = arrConteudosInvalidos(i)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Holds the UNION fragment from the last SetSQL call. It is empty until then, and whenever no
    ''' field was found.
    ''' </summary>
    Dim LocalSQLDistinct As String = ""
    Public Function GetSQLLocal() As String
        Return LocalSQLDistinct
    End Function
    ''' <summary>
    ''' Builds a UNION clause that lists the distinct values of the field's column in its table,
    ''' tagged ORDEM 2, for appending to another SELECT. The table and column names come from
    ''' CAMPOBASEDADOS; a code of 0 or below, a failed query or no matching row leave the fragment
    ''' empty.
    ''' </summary>
    Private Sub SetSQL(CdCampo As Int16)
        LocalSQLDistinct = ""

        If CdCampo > 0 Then
            'O sNmTabela e o sNmCampo sao necessarios para a query, 
            'por isso iremos busca-los aqui afim de adicionar as novas queries nas condicionais, 
            'eh feito um Union pra juntar os resultados 
            Dim VBSQLRsDADOCampo As VBLibrary.DAORecordset
            If supCreateRecordset("SELECT nmTabela,nmCampo FROM CAMPOBASEDADOS WHERE cdCampo = " + CStr(CdCampo), 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.SQLOpenStaticRecordset, glbPlataforma, VBSQLRsDADOCampo) = 0 Then
                If VBSQLRsDADOCampo.EOF = False Then

                    LocalSQLDistinct += " UNION                                                                                      "
                    LocalSQLDistinct += " SELECT DISTINCT                                                                            "
                    ' Text in scientific notation is turned back into a whole number through
                    ' bigint. Values whose text ends in ':00AM' are shown as dates with CONVERT
                    ' style 103 (dd/mm/yyyy), and anything else is cast to text as is.
                    LocalSQLDistinct &= "   CASE WHEN PATINDEX('%e+%',CAST(" & VBSQLRsDADOCampo("nmCampo").Value & " AS VARCHAR(200))) > 0 THEN             "
                    LocalSQLDistinct &= "      CAST(CAST(" & VBSQLRsDADOCampo("nmCampo").Value & " AS bigint) AS VARCHAR(200))                              "
                    LocalSQLDistinct &= "   WHEN RIGHT(CAST(" & VBSQLRsDADOCampo("nmCampo").Value & " AS VARCHAR(200)),5) = ':00AM' THEN                    "
                    LocalSQLDistinct &= "      CONVERT(VARCHAR(10)," & VBSQLRsDADOCampo("nmCampo").Value & ",103)                                           "
                    LocalSQLDistinct += "   ELSE                                                                                     "
                    LocalSQLDistinct &= "      CAST(" & VBSQLRsDADOCampo("nmCampo").Value & " AS VARCHAR(200))                                              "
                    LocalSQLDistinct += "     END AS RESULTADO, 2 AS ORDEM                                                           "
                    LocalSQLDistinct += "                                                                                            "
                    LocalSQLDistinct &= " FROM " & VBSQLRsDADOCampo("nmTabela").Value & "                                                                   "
                    LocalSQLDistinct += " ORDER BY ORDEM                                                                             "
                End If
            End If
        End If
    End Sub
End Class
