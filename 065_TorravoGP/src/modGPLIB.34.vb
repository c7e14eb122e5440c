' Rebuilds the Lotacao hierarchy of every organogram flagged with inAtualiza = -1 from the level
' definitions in Nivel. It stages all rows in a per-user work table before replacing the live
' ones. GeraOrganogramaQuebra creates that table with Lotacao's columns and a stored procedure
' that inserts one row. It then walks the Nivel rows in organogram and level order: each level
' reads its source table, combines every source row with each parent already staged one level up
' (the first level has none), and queues EXEC calls that are flushed when the level ends. Only
' after all levels are staged does it delete the flagged organograms' Lotacao rows, clear the
' flag, copy the work table in and drop it, inside one transaction; iQuebra, iLevel and
' sTabelaCampoSelect carry state from one level to the next, so the Nivel order matters.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' Takes no arguments and works through module globals: glbSQL holds each statement,
    ''' glbSnapShot receives the rows of the first query, and snpWork holds the Nivel rows for both
    ''' the staging loop and the final replace pass. The hourglass set here is reset to the default
    ''' pointer at goback, which both the failure jumps and the normal path reach.
    ''' </summary>
    Sub GeraOrganogramaQuebra()

        Dim rsLotacao As DAORecordset
        Dim rsCongenere As DAORecordset
        Dim rsNivel As DAORecordset
        Dim iCont As Short
        Dim asTabelas() As String = Nothing
        Dim iOrganograma As Short
        Dim asOrganogramaQuebra() As Short
        Dim iqtLevel As Short
        Dim sTitulo As String = ""
        Dim sTabelaAtual As String = ""
        Dim iQuebra As Short
        Dim iLevel As Short
        Dim sLotacao As String = ""
        Dim sLotacao1 As String = ""
        Dim sNomeLotacao As String = ""
        Dim sWork As String = ""
        Dim sTabelaCampoSelect As String = ""
        Dim sCampoSelect As String = ""
        Dim sInsert As String = ""

        'Gerar NIVEL
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The seconds-since-midnight timer and the user code make the name differ between users
        ' and between runs started at different seconds; a timer of 45296 and user 12 give
        ' Work045296USER12. The same name, prefixed with SP_, names the insert procedure.
        sWork = "Work" & Format6(Timer6(), "000000", 0, 0) & "USER" & Val(glbCdUsuario)

        'criar a tabela WORK
        glbSQL = "Select Top 1 * into " & sWork & " from Lotacao"
        ' Selecting one row into a new table copies Lotacao's column layout, and the delete that
        ' follows empties it, so only rows staged by this run end up in it. Each step runs only if
        ' the one before succeeded.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            glbSQL = "Delete * from " & sWork
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                ' The procedure takes one value per work-table column in the order listed and
                ' inserts them as one row under serializable isolation. Every staging call below
                ' passes the values positionally; cdLocal through cdUnidadeGestora and
                ' sqIndicadorFuncional always receive 0.
                glbSQL = "CREATE PROCEDURE SP_" & sWork
                glbSQL = glbSQL & " @cdOrganograma INT,"
                glbSQL = glbSQL & "@cdLotacao CHAR(50),"
                glbSQL = glbSQL & "@nmLotacao CHAR(50),"
                glbSQL = glbSQL & "@sgLotacao CHAR(50),"
                glbSQL = glbSQL & "@nrNivel SMALLINT,"
                glbSQL = glbSQL & "@cdLocal SMALLINT,"
                glbSQL = glbSQL & "@cdLocalContabil SMALLINT, "
                glbSQL = glbSQL & "@cdFonteRecurso  INT,"
                glbSQL = glbSQL & "@cdAplicacao  INT,"
                glbSQL = glbSQL & "@cdDespesa  INT,"
                glbSQL = glbSQL & "@cdUnidadeGestora  INT,"
                glbSQL = glbSQL & "@dsLotacao CHAR(100),"
                glbSQL = glbSQL & "@sqIndicadorFuncional SMALLINT"
                glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"

                glbSQL = glbSQL & " INSERT INTO " & sWork & " ("
                glbSQL = glbSQL & "cdOrganograma,"
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "nmLotacao,"
                glbSQL = glbSQL & "sgLotacao, "
                glbSQL = glbSQL & "nrNivel,"
                glbSQL = glbSQL & "cdLocal,"
                glbSQL = glbSQL & "cdLocalContabil,"
                glbSQL = glbSQL & "cdFonteRecurso  ,"
                glbSQL = glbSQL & "cdAplicacao  ,"
                glbSQL = glbSQL & "cdDespesa  ,"
                glbSQL = glbSQL & "cdUnidadeGestora  ,"
                glbSQL = glbSQL & "dsLotacao ,"
                glbSQL = glbSQL & "sqIndicadorFuncional"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & "@cdOrganograma,"
                glbSQL = glbSQL & "@cdLotacao,"
                glbSQL = glbSQL & "@nmLotacao,"
                glbSQL = glbSQL & "@sgLotacao,"
                glbSQL = glbSQL & "@nrNivel,"
                glbSQL = glbSQL & "@cdLocal,"
                glbSQL = glbSQL & "@cdLocalContabil,"
                glbSQL = glbSQL & "@cdFonteRecurso ,"
                glbSQL = glbSQL & "@cdAplicacao  ,"
                glbSQL = glbSQL & "@cdDespesa  ,"
                glbSQL = glbSQL & "@cdUnidadeGestora  ,"
                glbSQL = glbSQL & "@dsLotacao,"
                glbSQL = glbSQL & "@sqIndicadorFuncional )"
                If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                    'buscar os Niveis de quebra 
                    glbSQL = "SELECT cdOrganograma, cdOrganogramaQuebra, cdNivelQuebra from Nivel"
                    ' Collects the break level of each organogram above 100 that points to a break
                    ' organogram. Grouping collapses the identical rows that several Nivel entries
                    ' of one organogram would give.
                    glbSQL = glbSQL & " where cdOrganograma > 100"
                    glbSQL = glbSQL & " and cdOrganogramaQuebra > 0"
                    glbSQL = glbSQL & " group by cdOrganograma, cdOrganogramaQuebra, cdNivelQuebra"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = True Then
                        If Not glbSnapShot.EOF Then
                            glbSnapShot.MoveLast(0)
                            ' The array is indexed directly by organogram code and sized from the
                            ' code of the last row read. Entry N holds cdNivelQuebra for
                            ' organogram N, and codes with no row stay 0. With no rows at all it
                            ' stays Nothing, which the filter below treats as no restriction.
                            ReDim asOrganogramaQuebra(CType(glbSnapShot("cdOrganograma").Value, Integer))
                            glbSnapShot.MoveFirst()
                            While Not glbSnapShot.EOF
                                ' Each row overwrites the entry for its organogram, so if one
                                ' organogram has several break levels, the last one read is kept.
                                asOrganogramaQuebra(CType(glbSnapShot("cdOrganograma").Value, Integer)) = glbSnapShot("cdNivelQuebra").Value
                                glbSnapShot.MoveNext()
                            End While
                        End If
                        glbSnapShot.Close()


                        'obtem todas as tabelas , e os niveis de quebra por organograma
                        glbSQL = "Select Nivel.* from Organograma,Nivel"
                        ' Reads every Nivel row of the flagged organograms, grouped by organogram
                        ' and in level order. nmTabela names the source table of a level, nmCampos
                        ' its key fields and title field, and dsMascara its code mask.
                        glbSQL = glbSQL & " where Nivel.cdOrganograma = Organograma.cdOrganograma"
                        glbSQL = glbSQL & " and inAtualiza = -1 order by Organograma.cdOrganograma,cdNivel,cdOrganogramaQuebra"

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) = True Then
                            With snpWork
                                Do While Not .EOF

                                    ' A Lotacao level is used only when its break level matches
                                    ' the one recorded for its organogram. Levels from other
                                    ' tables always pass, and so does every level when the first
                                    ' query found nothing. OrElse stops before the array is
                                    ' indexed while it is Nothing.
                                    If .Fields("nmTabela").Value <> "Lotacao" OrElse asOrganogramaQuebra Is Nothing OrElse (.Fields("cdNivelQuebra").Value > 0 And asOrganogramaQuebra(.Fields("cdOrganograma").Value) = .Fields("cdNivelQuebra").Value) Then

                                        ' A new organogram restarts the counter, so iQuebra counts
                                        ' the accepted Nivel rows of the current organogram until
                                        ' the adjustments below overwrite it.
                                        If .Fields("cdOrganograma").Value <> iOrganograma Then
                                            iOrganograma = .Fields("cdOrganograma").Value
                                            iQuebra = 0
                                        End If

                                        iQuebra = iQuebra + 1

                                        ' Source rows for this level: Lotacao is limited to the
                                        ' break organogram up to the break level.
                                        ' IndicadorFuncionalSequencia is limited to the
                                        ' cdIndicador equal to cdNivelQuebra. Any other table is
                                        ' read whole.
                                        glbSQL = "Select * from " & .Fields("nmTabela").Value
                                        If .Fields("nmTabela").Value = "Lotacao" Then
                                            glbSQL = glbSQL & " where cdOrganograma =" & .Fields("cdOrganogramaQuebra").Value
                                            glbSQL = glbSQL & " and nrNivel <=" & .Fields("cdNivelQuebra").Value
                                            glbSQL = glbSQL & " order by cdLotacao"
                                        ElseIf .Fields("nmTabela").Value = "IndicadorFuncionalSequencia" Then
                                            glbSQL = glbSQL & " where cdIndicador =" & .Fields("cdNivelQuebra").Value
                                        End If
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsCongenere) Then GoTo goback

                                        glbSQL = "Select * from " & sWork
                                        glbSQL = glbSQL & " where cdOrganograma =" & .Fields("cdOrganograma").Value
                                        ' Parents are the rows already staged for this organogram
                                        ' one level above the current count; for the first level
                                        ' (iQuebra 1) this asks for NrNivel 0.
                                        glbSQL = glbSQL & " and NrNivel =" & iQuebra - 1
                                        glbSQL = glbSQL & " order by cdLotacao"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsLotacao) Then GoTo goback


                                        ' nmCampos is split at '@': the part before is a
                                        ' comma-separated list of key fields and the part after
                                        ' names the title field. For example,
                                        ' cdCargo,cdFuncaoCargo@nmCargo gives asTabelas(1) =
                                        ' cdCargo, asTabelas(2) = cdFuncao and sTitulo = nmCargo.
                                        ' The trailing comma added here lets the loop take every
                                        ' item, the last included, up to a comma.
                                        glbItemSelect = Mid(.Fields("nmCampos").Value, 1, InStr(.Fields("nmCampos").Value, "@") - 1) & ","
                                        sTitulo = Mid(.Fields("nmCampos").Value, InStr(.Fields("nmCampos").Value, "@") + 1, 200)
                                        ' Slot 0 stays empty; the key fields are stored from index
                                        ' 1, which is where every loop over asTabelas starts.
                                        ReDim asTabelas(0)
                                        Do
                                            ReDim Preserve asTabelas(UBound6(asTabelas, 1) + 1)
                                            asTabelas(UBound6(asTabelas, 1)) = Mid(glbItemSelect, 1, InStr(glbItemSelect, ",") - 1)
                                            ' The name cdFuncaoCargo is replaced by cdFuncao,
                                            ' which is the name then used to read the value from
                                            ' each source row.
                                            If asTabelas(UBound6(asTabelas, 1)) = "cdFuncaoCargo" Then
                                                asTabelas(UBound6(asTabelas, 1)) = "cdFuncao"
                                            End If
                                            glbItemSelect = Mid(glbItemSelect, InStr(glbItemSelect, ",") + 1, 200)
                                        Loop Until Trim(glbItemSelect & "") = ""
                                        ' The first accepted level of an organogram has no parent.
                                        ' iQuebra goes back to 0 and the parent prefix is emptied.
                                        ' The jump to Level enters the insert logic directly,
                                        ' skipping the parent-row reads.
                                        If iQuebra = 1 Then
                                            iQuebra = 0
                                            sLotacao1 = ""
                                            iLevel = 0
                                            iqtLevel = 0
                                            sTabelaAtual = .Fields("nmTabela").Value
                                            GoTo Level
                                        Else
                                            ' For later levels, iLevel restarts at 0 to record the
                                            ' deepest level staged at this step. A non-empty
                                            ' Lotacao source lowers iQuebra by one: with parents
                                            ' at level 3 and iQuebra 4, iQuebra becomes 3, so a
                                            ' child with nrNivel 1 is staged at level 4.
                                            sTabelaAtual = .Fields("nmTabela").Value
                                            iLevel = 0
                                            If rsCongenere.RecordCount > 0 Then
                                                If .Fields("nmTabela").Value = "Lotacao" Then
                                                    iQuebra = iQuebra - 1
                                                End If
                                            End If
                                            ' In the general case each source row is staged once
                                            ' per parent row, so p parents and s source rows queue
                                            ' up to p times s inserts.
                                            While Not rsLotacao.EOF
                                                ' sLotacao1 is the prefix for every child code of
                                                ' this parent. sNomeLotacao is the parent's name,
                                                ' reused for the placeholder rows below.
                                                sLotacao1 = Trim(rsLotacao.Fields("cdLotacao").Value)

                                                sNomeLotacao = rsLotacao.Fields("nmLotacao").Value
' Target of the jump for the first level, where sLotacao1 is empty and no parent row has been
' read.
Level:                                          iqtLevel = 0
                                                ' When a Lotacao level follows a LocalContabil
                                                ' level, the children are not taken from
                                                ' rsCongenere. Instead, the break organogram's
                                                ' Lotacao rows are reread for the local contabil
                                                ' number in the last six characters of the parent
                                                ' code; a parent ending in 000042 selects
                                                ' cdLocalContabil 42.
                                                If sTabelaCampoSelect = "LocalContabil" And .Fields("nmTabela").Value = "Lotacao" Then
                                                    glbSQL = "Select * from Lotacao"
                                                    glbSQL = glbSQL & " where cdOrganograma =" & .Fields("cdOrganogramaQuebra").Value
                                                    glbSQL = glbSQL & " and cdLocalContabil =" & Val(Right(sLotacao1, 6))
                                                    glbSQL = glbSQL & " order by cdLotacao"
                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsCongenere) Then GoTo goback
                                                    While Not rsCongenere.EOF
                                                        'montar o INSERT
                                                        glbParametro = supEditaMascara(rsCongenere.Fields("cdLotacao").Value, .Fields("dsMascara").Value)

                                                        ' glbParametro is the child code edited with this
                                                        ' level's mask. When the edited code contains a dot,
                                                        ' it is passed to supDesceNivelMascara with 1, and
                                                        ' the result is the prefix searched for next.
                                                        If InStr(glbParametro, ".") > 0 Then
                                                            glbParametro = supDesceNivelMascara(glbParametro, 1)
                                                        End If
                                                        glbSQL = "Select * from Lotacao"
                                                        glbSQL = glbSQL & " where cdOrganograma =" & .Fields("cdOrganogramaQuebra").Value
                                                        ' Selects the rows whose code starts with that
                                                        ' prefix, up to the break level, highest code first;
                                                        ' the mid() call takes as many leading characters as
                                                        ' the prefix has.
                                                        glbSQL = glbSQL & " and mid(cdLotacao,1, " & Len6(glbParametro) & ") = '" & glbParametro & "'"
                                                        glbSQL = glbSQL & " and nrNivel <=" & .Fields("cdNivelQuebra").Value
                                                        glbSQL = glbSQL & " order by cdLotacao desc, nrNivel Desc"
                                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsNivel) Then GoTo goback
                                                        While Not rsNivel.EOF
                                                            ' sLotacao holds the last combined code staged here
                                                            ' and keeps its value for the whole run. A repeat of
                                                            ' the same parent-plus-child code is therefore
                                                            ' skipped, and the descending order puts equal codes
                                                            ' next to each other.
                                                            If sLotacao <> sLotacao1 & rsNivel.Fields("cdLotacao").Value Then
                                                                sLotacao = sLotacao1 & rsNivel.Fields("cdLotacao").Value
                                                                ' A row is staged when it has the parent's local
                                                                ' contabil and lies within the break level, or when
                                                                ' its local contabil is 0.
                                                                If (rsNivel.Fields("cdLocalContabil").Value = Val(Right(sLotacao1, 6)) And rsNivel.Fields("nrNivel").Value <= .Fields("cdNivelQuebra").Value) Or rsNivel.Fields("cdLocalContabil").Value = 0 Then


                                                                    ' The staged level is the base iQuebra plus the
                                                                    ' row's own depth. iLevel keeps the largest value,
                                                                    ' which becomes the base of the next level after a
                                                                    ' Lotacao step.
                                                                    iqtLevel = iQuebra + rsNivel.Fields("nrNivel").Value

                                                                    If iLevel <= iqtLevel Then
                                                                        iLevel = iqtLevel
                                                                    End If

                                                                    ' The code passed is parent code plus child code.
                                                                    ' Names go through supDuplicaAspas and are wrapped
                                                                    ' in double quotes, and the name is repeated as
                                                                    ' dsLotacao.
                                                                    glbSQL = "EXEC sp_" & sWork & " "
                                                                    glbSQL = glbSQL & .Fields("cdOrganograma").Value & ", "
                                                                    glbSQL = glbSQL & "'" & sLotacao1 & rsNivel.Fields("cdLotacao").Value & "'" & ", "
                                                                    glbSQL = glbSQL & """" & supDuplicaAspas(rsNivel.Fields("nmLotacao").Value) & """, "
                                                                    glbSQL = glbSQL & """" & supDuplicaAspas(rsNivel.Fields("SgLotacao").Value) & """, "
                                                                    glbSQL = glbSQL & iqtLevel & ", "
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & 0 & ","
                                                                    glbSQL = glbSQL & """" & supDuplicaAspas(rsNivel.Fields("nmLotacao").Value) & ""","
                                                                    glbSQL = glbSQL & 0
                                                                    ' The EXEC just built is left in glbSQL.
                                                                    ' TrataComandoInsert receives the pending batch and
                                                                    ' its result replaces it; the batch is sent to the
                                                                    ' database when the level finishes.
                                                                    sInsert = TrataComandoInsert(sInsert)

                                                                End If
                                                            End If
                                                            rsNivel.MoveNext()
                                                        End While
                                                        rsNivel.Close()
                                                        rsCongenere.MoveNext()
                                                    End While
                                                Else
                                                    ' rsCongenere is read again for every parent row, so
                                                    ' it is rewound before each pass.
                                                    If rsCongenere.RecordCount > 0 Then
                                                        rsCongenere.MoveFirst()
                                                    End If

                                                    ' For CargoFuncao and Agencia sources the children
                                                    ' depend on the parent: the last four characters of
                                                    ' the parent code give cdCargo, or the last three
                                                    ' give nrBanco.
                                                    If InStr(.Fields("nmTabela").Value, "CargoFuncao") > 0 Or InStr(.Fields("nmTabela").Value, "Agencia") > 0 Then
                                                        If InStr(.Fields("nmTabela").Value, "CargoFuncao") > 0 Then
                                                            glbSQL = "Select * from CargoFuncao"
                                                            glbSQL = glbSQL & " where cdCargo =" & Val(Right(sLotacao1, 4))
                                                        ElseIf InStr(.Fields("nmTabela").Value, "Agencia") <> 0 Then
                                                            glbSQL = "Select * from Agencia"
                                                            glbSQL = glbSQL & " where nrBanco =" & Val(Right(sLotacao1, 3))
                                                        End If
                                                        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbOpenTable, glbPlataforma, rsNivel) Then GoTo goback
                                                        glbSQL = "EXEC sp_" & sWork & " "
                                                        glbSQL = glbSQL & .Fields("cdOrganograma").Value & ", "
                                                        ' Before its children, each such parent gets a
                                                        ' placeholder row. Its code is the parent code
                                                        ' followed by six underscores, it is named after the
                                                        ' parent, and it is staged at level iQuebra.
                                                        glbSQL = glbSQL & "'" & sLotacao1 & "______" & "', "
                                                        glbSQL = glbSQL & """" & supDuplicaAspas(sNomeLotacao) & """, "
                                                        glbSQL = glbSQL & """" & supDuplicaAspas(sNomeLotacao) & """, "
                                                        glbSQL = glbSQL & iQuebra & ", "
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & """" & supDuplicaAspas(sNomeLotacao) & ""","
                                                        glbSQL = glbSQL & 0
                                                        sInsert = TrataComandoInsert(sInsert)
                                                        ' rsCongenere is replaced by a snapshot of the rows
                                                        ' just read, so the loop below stages only the cargo
                                                        ' or agencia rows of this parent.
                                                        rsCongenere = rsNivel.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                                        rsNivel.Close()
                                                    End If
                                                    ' Stages every source row under the current parent,
                                                    ' rebuilding glbParametro as that row's child code.
                                                    While Not rsCongenere.EOF
                                                        glbSQL = "EXEC sp_" & sWork & " "
                                                        glbSQL = glbSQL & .Fields("cdOrganograma").Value & ", "
                                                        'montar coluna de cdlotacao
                                                        glbParametro = ""
                                                        If .Fields("nmTabela").Value = "Lotacao" Then
                                                            For iCont = 1 To UBound6(asTabelas, 1)
                                                                sCampoSelect = rsCongenere(asTabelas(iCont)).Value

                                                                ' Each key field appends the parent prefix and then
                                                                ' its value. Parent 01 with one value 0203 gives
                                                                ' 010203; with two values A and B it gives 01A01B.
                                                                glbParametro = glbParametro & sLotacao1 & sCampoSelect
                                                            Next iCont

                                                            ' Depth is the row's nrNivel over the base iQuebra,
                                                            ' and iLevel tracks the deepest value.
                                                            iqtLevel = iQuebra + rsCongenere.Fields("nrNivel").Value

                                                            If iLevel <= iqtLevel Then
                                                                iLevel = iqtLevel
                                                            End If
                                                        Else
                                                            For iCont = 1 To UBound6(asTabelas, 1)
                                                                If InStr(.Fields("nmTabela").Value, "CargoFuncao") > 0 Then
                                                                    ' CargoFuncao values go through funTrocaString with
                                                                    ' the mask. Other tables format the value with the
                                                                    ' mask converted by funTrocaMascara.
                                                                    glbItemSelect = funTrocaString(rsCongenere.Fields(asTabelas(iCont)).Value, .Fields("dsMascara").Value)
                                                                    glbParametro &= sLotacao1 & glbItemSelect

                                                                Else
                                                                    glbParametro = glbParametro & sLotacao1 & Format6(rsCongenere.Fields(asTabelas(iCont)).Value, funTrocaMascara(.Fields("dsMascara").Value), 0, 0)
                                                                End If
                                                            Next iCont

                                                            ' Non-Lotacao levels are staged at the Nivel row's
                                                            ' own level number. iQuebra follows it, so the next
                                                            ' level of the same organogram looks for parents at
                                                            ' that number.
                                                            iqtLevel = .Fields("cdNivel").Value
                                                            iQuebra = .Fields("cdNivel").Value
                                                        End If

                                                        glbSQL = glbSQL & "'" & glbParametro & "', "

                                                        ' The title field named after '@' supplies the name
                                                        ' and dsLotacao. The abbreviation is SgLotacao for
                                                        ' Lotacao sources and the title again otherwise.
                                                        glbSQL = glbSQL & """" & supDuplicaAspas(rsCongenere(sTitulo).Value) & """, "
                                                        If .Fields("nmTabela").Value = "Lotacao" Then
                                                            glbSQL = glbSQL & """" & supDuplicaAspas(rsCongenere.Fields("SgLotacao").Value) & """, "
                                                        Else
                                                            glbSQL = glbSQL & """" & supDuplicaAspas(rsCongenere(sTitulo).Value) & """, "
                                                        End If

                                                        glbSQL = glbSQL & iqtLevel & ", "
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & 0 & ","
                                                        glbSQL = glbSQL & """" & supDuplicaAspas(rsCongenere(sTitulo).Value) & ""","
                                                        glbSQL = glbSQL & 0
                                                        sInsert = TrataComandoInsert(sInsert)
                                                        rsCongenere.MoveNext()
                                                    End While
                                                End If
                                                ' The first level enters this loop through the jump,
                                                ' without the While test, so EOF is checked here and
                                                ' MoveNext is never called at the end.
                                                If rsLotacao.EOF() Then
                                                    Exit While
                                                End If
                                                rsLotacao.MoveNext()
                                            End While
                                            rsLotacao.Close()

                                            ' The queued inserts for the level run as one batch
                                            ' and are then cleared; a failure abandons the run at
                                            ' goback.
                                            If sInsert <> "" Then
                                                If Not supCreateRecordset(sInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo goback
                                                sInsert = ""
                                            End If
                                            ' After a Lotacao level the base becomes the deepest
                                            ' level staged, so the next level's parents are the
                                            ' bottom rows of this hierarchy.
                                            If sTabelaAtual = "Lotacao" Then
                                                iQuebra = iLevel
                                            End If

                                            rsCongenere.Close()

                                            ' The table of this level is remembered so that a
                                            ' following Lotacao level can detect the LocalContabil
                                            ' case.
                                            sTabelaCampoSelect = .Fields("nmTabela").Value
                                        End If
                                    End If
                                    .MoveNext()
                                Loop


                                ' Anything still queued when the Nivel rows run out is executed
                                ' directly, before the procedure is dropped.
                                If sInsert <> "" Then
                                    glbDatabaseEmpresaODBC.Execute(sInsert, 0)
                                End If

                                glbSQL = "Drop Procedure SP_" & sWork
                                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
                                ' From here the replacement runs in one transaction: delete, clear
                                ' the flag, copy the staged rows in and drop the work table. The
                                ' commit happens only when every one of these steps succeeded.
                                supBeginTrans()

                                If .RecordCount > 0 Then
                                    .MoveFirst()
                                End If
                                ' snpWork is rewound and walked again with one delete per Nivel
                                ' row. An organogram with several levels is deleted several times
                                ' with the same effect, including levels skipped by the filter
                                ' above.
                                While Not .EOF
                                    glbSQL = "Delete * from Lotacao "
                                    glbSQL = glbSQL & " where cdOrganograma =" & .Fields("cdOrganograma").Value
                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                                        .MoveNext()
                                    Else
                                        GoTo goback
                                    End If
                                End While
                                ' Clearing inAtualiza marks every flagged organogram as rebuilt,
                                ' so later runs do not select them again.
                                glbSQL = "Update Organograma"
                                glbSQL = glbSQL & " set inAtualiza = 0 "
                                glbSQL = glbSQL & " where inAtualiza = -1 "
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                                    'inserir os dados da tabela temporaria
                                    glbSQL = "INSERT INTO Lotacao"
                                    ' Copies every staged row into Lotacao column for column; the
                                    ' codes the EXEC calls set to 0 arrive as 0.
                                    glbSQL = glbSQL & " (cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdlocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao , sqIndicadorFuncional) "
                                    glbSQL = glbSQL & " SELECT cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdlocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional"
                                    glbSQL = glbSQL & " From " & sWork

                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                                        ' The work table is dropped inside the transaction, and
                                        ' snpWork is closed only on this successful path.
                                        glbSQL = "Drop Table " & sWork

                                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                                            supCommitTrans()
                                            snpWork.Close()
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End If

                End If
            End If
        End If
' Failed steps either jump here or fall through the nested Ifs to reach it, skipping everything
' after them, the commit included; only the mouse pointer is reset.
goback:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Module
