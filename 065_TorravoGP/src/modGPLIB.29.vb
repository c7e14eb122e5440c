' Builds, for one organogram, a block of Lotacao rows holding locals not yet placed in it, then
' repoints LOCAL destinations that pass through deactivated locals. The organogram's dsMascara is
' split into per-level zero patterns in vsSelecao. parLocalUtilizadoEm (1, 2 or 3) picks which
' locals are gathered into vsLocal and which name and sgLotacao tag the block carries. A free
' level-1 code is found by searching down from the highest existing one, parent rows are inserted
' down to the level above the last, and one row per local is numbered under them. All SQL goes
' through supCreateRecordset with the shared glbSQL string; queries run without a recordset
' argument are read back through glbSnapShot, so each one is closed before the next such query.
Option Strict Off
Option Explicit On

Imports SUControls.SUFormulario
Imports SUControls.SUMsgBox
Imports SUControls.SUInstancia
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Extensoes
Imports VBLibrary

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns False unless at least one local row is written; once set True it stays True through
    ''' any later early exit. Nothing runs unless POrganograma parses as a Long and the Organograma
    ''' query succeeds.
    ''' </summary>
    Public Function CriacaoLotacaoNaoVinculados(POrganograma As String,
                                                Optional parLocalUtilizadoEm As Short = 0) As Boolean

        Dim vnTamanhoMascara As Short
        Dim vnSAM As Short
        ' Number of the last-level child written for the current local when the mask has several
        ' levels.
        Dim vnPos As Short
        Dim vnQuantidade As Integer

        Dim vsItem As VB6Variant
        ' Holds the locals to place, and is reused at the end for the destination repointing.
        Dim vsLocal As DAORecordset
        Dim vsLotacao As DAORecordset
        Dim vsMascara As String
        Dim vsLocalCodigo As VB6Variant
        Dim vsSelecao() As String
        Dim vnOrganograma As Long


        CriacaoLotacaoNaoVinculados = False

        ' Parsing and rewriting POrganograma as the bare number keeps the value spliced into every
        ' SQL string numeric; for example " 42" becomes "42".
        If Not Long.TryParse(POrganograma, vnOrganograma) Then
            Exit Function
        End If
        POrganograma = CStr(vnOrganograma)

        ' Pointer 11 is the VB6 hourglass; it is set back to 0 at the end of the main branch.
        Screen6.MousePointer = 11
        glbSQL = "Select * from Organograma"
        glbSQL = glbSQL & " where cdOrganograma =" & POrganograma
        ' The dsMascara of the matching row is copied into the global glbParametro and read from
        ' there below.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                glbParametro = glbSnapShot("dsMascara").Value
            End If

            'Criação da lotação de locais não vinculados
            glbSnapShot.Close()

            ' Index 0 stays empty, so vsSelecao(k) is the pattern of level k and UBound6 equals
            ' the number of levels.
            ReDim vsSelecao(0)

            vsMascara = glbParametro

            vsItem = ""

            ' Turns the mask into zeros with its dots kept, plus a closing dot so the split loop
            ' finds a terminator for the last level; mask "99.999.99" becomes "00.000.00.".
            For vnTamanhoMascara = 1 To Len6(vsMascara)
                Dim vsCaracter As String
                vsCaracter = Mid(vsMascara, vnTamanhoMascara, 1)
                If vsCaracter = "." Then
                    vsItem = vsItem & "."
                Else
                    vsItem = vsItem & "0"

                End If
            Next vnTamanhoMascara
            vsItem = vsItem & "."

            ' Cuts off one level per pass at the next dot. For "00.000.00." this yields
            ' vsSelecao(1)="00", (2)="000" and (3)="00", and it stops when the remainder is empty.
            ' Mid keeps at most 50 characters of the remainder.
            Do While Not (vsItem = "")
                ReDim Preserve vsSelecao(UBound6(vsSelecao, 1) + 1)
                vsSelecao(UBound6(vsSelecao, 1)) = Mid(vsItem, 1, InStr(vsItem, ".") - 1)
                vsItem = Trim(Mid(vsItem, InStr(vsItem, ".") + 1, 50))
            Loop


            ' Each case first deletes the block previously made with the same tag, so a rerun
            ' replaces it, then opens vsLocal with the locals to place. Only values 1, 2 and 3 are
            ' handled.
            Select Case parLocalUtilizadoEm
                Case 1

                    ' The result of the delete is not checked; the empty If body just runs it.
                    glbSQL = "DELETE FROM Lotacao where cdOrganograma = " & POrganograma & " AND  nmLotacao = 'Locais não Vinculados'"
                    glbSQL = glbSQL & " AND sgLotacao = 'Não Vinc'"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.actionQuery, glbPlataforma) Then
                    End If

                    'Locais que não aparecem nos outros organogramas
                    glbSQL = "SELECT cdLocal,dsLocal, cdLocalContabil FROM Local "
                    ' The first half selects active locals with no destination that no Lotacao row
                    ' of this organogram uses. The second half selects active locals whose
                    ' destination is unused here; it returns the destination code as cdLocal, but
                    ' with the pointing row's dsLocal and cdLocalContabil. UNION drops duplicate
                    ' rows.
                    glbSQL = glbSQL & " where (cdLocalDestino = 0 "
                    glbSQL = glbSQL & " and cdLocal not in "
                    glbSQL = glbSQL & "(SELECT cdLocal from lotacao WHERE cdOrganograma = " & POrganograma & " and cdLocal > 0) and CDLOCAL > 0 and dtdesativacaolocal is null)"
                    glbSQL = glbSQL & " union"
                    glbSQL = glbSQL & " SELECT cdLocalDestino as cdLocal, dsLocal, cdLocalContabil FROM Local "
                    glbSQL = glbSQL & "WHERE (cdLocalDestino not in "
                    glbSQL = glbSQL & "(SELECT cdLocal from lotacao WHERE cdOrganograma = " & POrganograma & " and cdLocalDestino > 0) and CDLOCALdestino > 0 and dtdesativacaolocal is null)"

                    glbSQL = glbSQL & " "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, vsLocal) Then

                        Exit Function

                    End If


                Case 2

                    glbSQL = "DELETE FROM Lotacao where cdOrganograma = " & POrganograma & " AND  nmLotacao = 'Locais não Vinculados - Históricos'"
                    glbSQL = glbSQL & " AND sgLotacao = 'N_Vinc_H'"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.actionQuery, glbPlataforma) Then
                    End If

                    ' Collects cdLocalTrabalho and CDLOCALCONTRACHEQUE codes from
                    ' FichaFinanceiraHeader that have no LOCAL row; the outer filter drops zero
                    ' and negative codes.
                    glbSQL = "SELECT DISTINCT * FROM ( "
                    glbSQL = glbSQL & " SELECT CDLOCALTRABALHO FROM FichaFinanceiraHeader  ffh"
                    glbSQL = glbSQL & " WHERE cdLocalTrabalho NOT IN ("
                    glbSQL = glbSQL & "         SELECT cdLocal FROM LOCAL )"
                    glbSQL = glbSQL & " UNION "
                    glbSQL = glbSQL & " SELECT CDLOCALCONTRACHEQUE AS CDLOCALTRABALHO FROM FichaFinanceiraHeader  ffh"
                    glbSQL = glbSQL & " WHERE CDLOCALCONTRACHEQUE NOT IN ("
                    glbSQL = glbSQL & "         SELECT cdLocal FROM LOCAL )"
                    glbSQL = glbSQL & " ) AS LOCAL "
                    glbSQL = glbSQL & " WHERE CDLOCALTRABALHO > 0 "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.snapShot, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Each missing code gets an active placeholder LOCAL row with no destination,
                    ' so the INNER JOIN LOCAL in the next query can find it. The text is cut to 30
                    ' characters before the closing parenthesis; code 517 gives 'Local Excluído
                    ' (517)'. The loop keeps reading glbSnapShot between these action queries.
                    While Not glbSnapShot.EOF

                        glbSQL = "INSERT INTO LOCAL "
                        glbSQL = glbSQL & "(cdLocal, cdLocalDestino, dsLocal, dtDesativacaoLocal, cdLocalContabil ) VALUES ("
                        glbSQL = glbSQL & glbSnapShot("cdlocaltrabalho").Value & ", "
                        glbSQL = glbSQL & "0, "
                        glbSQL = glbSQL & "'" & Left("Local Excluído (" & glbSnapShot("cdlocaltrabalho").Value, 30) & ")', "
                        glbSQL = glbSQL & "NULL, "
                        glbSQL = glbSQL & 0
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.actionQuery, glbPlataforma) Then
                            Exit Function
                        End If
                        glbSnapShot.MoveNext()
                    End While
                    glbSnapShot.Close()

                    ' Selects locals used by either column of FichaFinanceiraHeader that no
                    ' Lotacao row of this organogram uses and whose cdLocalDestino is 0.
                    glbSQL = "SELECT cdLocal,dsLocal, cdLocalContabil FROM Local "
                    glbSQL = glbSQL & " where  cdlocal in ( "
                    glbSQL = glbSQL & " SELECT DISTINCT CDLOCALTRABALHO FROM FichaFinanceiraHeader  FFH"
                    glbSQL = glbSQL & " INNER JOIN LOCAL ON (FFH.cdLocalTrabalho = LOCAL.cdLocal)"
                    glbSQL = glbSQL & " WHERE cdLocalTrabalho NOT IN ("
                    glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & POrganograma & " )"
                    glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                    glbSQL = glbSQL & " )"
                    glbSQL = glbSQL & " UNION "
                    glbSQL = glbSQL & " SELECT cdLocal,dsLocal, cdLocalContabil FROM Local "
                    glbSQL = glbSQL & " where  cdlocal in ( "
                    glbSQL = glbSQL & " SELECT DISTINCT CDLOCALCONTRACHEQUE FROM FichaFinanceiraHeader  ffh"
                    glbSQL = glbSQL & " INNER JOIN LOCAL ON (ffh.CDLOCALCONTRACHEQUE = LOCAL.cdLocal)"
                    glbSQL = glbSQL & " WHERE CDLOCALCONTRACHEQUE NOT IN ("
                    glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & POrganograma & " )"
                    glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                    glbSQL = glbSQL & " )"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.snapShot, glbPlataforma, vsLocal) Then
                        Exit Function
                    End If
                Case 3
                    ' Case 1 uses the same nmLotacao, so only the sgLotacao value 'N_VincEE'
                    ' separates the two blocks in this delete.
                    glbSQL = "DELETE FROM Lotacao where cdOrganograma = " & POrganograma & " AND  nmLotacao = 'Locais não Vinculados'"
                    glbSQL = glbSQL & " AND sgLotacao = 'N_VincEE'"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.actionQuery, glbPlataforma) Then
                    End If

                    ' Selects locals referenced by ENTIDADEEXTERNAPAGAMENTO that this organogram
                    ' does not use and that have no destination.
                    glbSQL = "SELECT cdLocal,dsLocal, cdLocalContabil FROM Local "
                    glbSQL = glbSQL & " where  cdlocal in ( "
                    glbSQL = glbSQL & "SELECT DISTINCT EEP.cdlocal  FROM ENTIDADEEXTERNAPAGAMENTO EEP"
                    glbSQL = glbSQL & " INNER JOIN LOCAL ON (EEP.cdLocal = LOCAL.cdLocal)"
                    glbSQL = glbSQL & " WHERE EEP.cdLocal NOT IN ("
                    glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & POrganograma & " )"
                    glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                    glbSQL = glbSQL & " )"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.snapShot, glbPlataforma, vsLocal) Then
                        Exit Function
                    End If

            End Select

            vnQuantidade = vsLocal.RecordCount


            ' The count must fit in the width of the last level, since each local becomes one
            ' numbered entry there. A last level of "00" allows up to 99, so 150 locals (3 digits)
            ' stop the routine here.
            If Len6(vsSelecao(UBound6(vsSelecao, 1))) < Len6(CStr(vnQuantidade)) Then

                supSMsgBox("A quantidade de locais não vinculados excede o tamanho do último nível da máscara. Não será possível gerar os locais não " &
                             " vinculados. Aumente o último nível da máscara do organograma em questão.", vbInformation)

                Exit Function
            End If

            ' The highest level-1 code of the organogram is the starting point for finding a free
            ' code.
            glbSQL = "Select * from Lotacao"
            glbSQL = glbSQL & " where cdorganograma =" & POrganograma
            glbSQL = glbSQL & " and nrNivel = 1 order by cdLotacao Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snapShot, glbPlataforma) Then

                Exit Function
            End If

          With glbSnapShot
            If Not .EOF Then vsLocalCodigo = Format6(Val(.Item("cdLotacao").Value) + 1, vsSelecao(1)) 'Busca considera somente um zero ao lado do número não trazendo os anteriores.
            ' If adding one overflows the level width (with pattern "00", "99"+1 gives "100"), the
            ' top code itself is kept and the loop below walks down from it.
            If Len6(vsLocalCodigo) > Len6(vsSelecao(1)) Then vsLocalCodigo = .Item("cdLotacao").Value
          End With
            glbSnapShot.Close()

            ' Steps the level-1 code down by one until no Lotacao row has it. With top code "07",
            ' the candidate "08" is normally free at once; after an overflow, "99", "98" and so on
            ' are tried. Val leaves a plain number in vsLocalCodigo, and the query re-applies the
            ' level pattern.
            Do
                glbSQL = "Select * from Lotacao"
                glbSQL = glbSQL & " where cdorganograma =" & POrganograma
                glbSQL = glbSQL & " and   cdLotacao ='" & Format6(vsLocalCodigo, vsSelecao(1)) & "'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.snapShot, glbPlataforma) Then
                    Exit Function
                End If

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Do

                End If

                glbSnapShot.Close()

                vsLocalCodigo = Val(vsLocalCodigo) - 1

            Loop

            ' Reaching 0 means no free level-1 code was found from the start down to 1.
            If Val(vsLocalCodigo) = 0 Then
                supSMsgBox("Problema na criação das lotações (0).", vbCritical)
                Call ApplicationExit6()
            End If

            ' Builds the parent chain, one row per level, appending "1" formatted to the next
            ' level's width each time and stopping after level n-1 (or after level 1 for a
            ' one-level mask). With "00.000.00" and start "08", it inserts "08" at level 1 and
            ' "08001" at level 2, leaving vsLocalCodigo = "08001" as the parent of the locals.
            Select Case parLocalUtilizadoEm

                Case 1
                    Dim mySel As Short
                    mySel = UBound6(vsSelecao, 1)
                    For vnSAM = 1 To mySel
                        glbSQL = "INSERT INTO Lotacao "
                        glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil, "
                        glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional ) VALUES ("
                        glbSQL = glbSQL & POrganograma & ", "
                        glbSQL = glbSQL & "'" & vsLocalCodigo & "', "
                        glbSQL = glbSQL & "'Locais não Vinculados', "
                        glbSQL = glbSQL & "'Não Vinc', "
                        glbSQL = glbSQL & vnSAM & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & "'Locais não Vinculados', "
                        glbSQL = glbSQL & 0
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.actionQuery, glbPlataforma) Then
                            Exit Function
                        End If

                        ' With two or more levels the For bound is never reached; this test is
                        ' what stops the chain at level n-1.
                        If ((UBound6(vsSelecao, 1) > 1 And vnSAM = (UBound6(vsSelecao, 1) - 1)) Or UBound6(vsSelecao, 1) = 1) Then
                            Exit For
                        Else
                            vsLocalCodigo = vsLocalCodigo & Format6("1", vsSelecao(vnSAM + 1))
                        End If
                    Next vnSAM

                Case 2

                    ' For a one-level mask, case 2 inserts no parent row, so the locals start at
                    ' vsLocalCodigo itself.
                    If (UBound6(vsSelecao, 1) > 1) Then

                        For vnSAM = 1 To UBound6(vsSelecao, 1)
                            glbSQL = "INSERT INTO Lotacao "
                            glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil,"
                            glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional ) VALUES ("
                            glbSQL = glbSQL & POrganograma & ", "
                            glbSQL = glbSQL & "'" & vsLocalCodigo & "', "
                            glbSQL = glbSQL & "'Locais não Vinculados - Históricos', "
                            glbSQL = glbSQL & "'N_Vinc_H', "
                            glbSQL = glbSQL & vnSAM & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & 0 & ", "
                            glbSQL = glbSQL & "'Locais não Vinculados - Históricos', "
                            glbSQL = glbSQL & 0
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.actionQuery, glbPlataforma) Then
                                Exit Function
                            End If

                            If ((UBound6(vsSelecao, 1) > 1 And vnSAM = (UBound6(vsSelecao, 1) - 1)) Or UBound6(vsSelecao, 1) = 1) Then
                                Exit For
                            Else
                                vsLocalCodigo = vsLocalCodigo & Format6("1", vsSelecao(vnSAM + 1))
                            End If
                        Next vnSAM
                    End If

                Case 3
                    ' Builds the same chain as case 1, tagged 'N_VincEE'.
                    For vnSAM = 1 To UBound6(vsSelecao, 1)
                        glbSQL = "INSERT INTO Lotacao "
                        glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil, "
                        glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional ) VALUES ("
                        glbSQL = glbSQL & POrganograma & ", "
                        glbSQL = glbSQL & "'" & vsLocalCodigo & "', "
                        glbSQL = glbSQL & "'Locais não Vinculados', "
                        glbSQL = glbSQL & "'N_VincEE', "
                        glbSQL = glbSQL & vnSAM & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & "'Locais não Vinculados', "
                        glbSQL = glbSQL & 0
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.actionQuery, glbPlataforma) Then
                            Exit Function
                        End If

                        If ((UBound6(vsSelecao, 1) > 1 And vnSAM = (UBound6(vsSelecao, 1) - 1)) Or UBound6(vsSelecao, 1) = 1) Then
                            Exit For
                        Else
                            vsLocalCodigo = vsLocalCodigo & Format6("1", vsSelecao(vnSAM + 1))
                        End If
                    Next
            End Select

            ' Finds the highest existing last-level code under the parent so that numbering
            ' continues after it. For "0800105" with a last level of "00", Right takes "05" and
            ' vnPos starts at 5. If none is found, vnPos starts at 0 and the first local gets 1.
            glbSQL = "Select top 1 * from LOTACAO"
            glbSQL = glbSQL & " Where cdOrganograma = " & POrganograma
            glbSQL = glbSQL & " and NrNivel = " & UBound6(vsSelecao, 1)
            glbSQL = glbSQL & " and cdLotacao like '" & vsLocalCodigo & "%'"
            glbSQL = glbSQL & " order by cdLotacao desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snapShot, glbPlataforma, vsLotacao) Then

                Exit Function
            End If

            If Not vsLotacao.EOF Then
                vnPos = CShort(Val(Right(vsLotacao("cdLotacao").Value, Len6(vsSelecao(UBound6(vsSelecao, 1))))))
            Else
                vnPos = 0
            End If
            vsLotacao.Close()
            ' Writes one Lotacao row per local in vsLocal. Each row's dsLotacao is 'Locais não
            ' Vinculados', and the four columns after cdLocalContabil are zero.
            Do While Not vsLocal.EOF

                vnPos = vnPos + 1


                ' With a one-level mask, the locals sit at level 1 themselves and vsLocalCodigo,
                ' not vnPos, is the code. It starts at the row just inserted above and grows by
                ' one per local.
                If UBound6(vsSelecao, 1) = 1 Then

                    glbSQL = "Select top 1 * from LOTACAO"
                    glbSQL = glbSQL & " Where cdOrganograma = " & POrganograma
                    glbSQL = glbSQL & " and NrNivel = " & UBound6(vsSelecao, 1)
                    glbSQL = glbSQL & " and cdLotacao like '" & vsLocalCodigo & "%'"
                    glbSQL = glbSQL & " order by cdLotacao desc"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.snapShot, glbPlataforma, vsLotacao) Then

                        Exit Function
                    End If


                    ' When a row with that code prefix exists (on the first pass, the row inserted
                    ' above), it receives this local's cdLocal and cdLocalContabil; otherwise a
                    ' new level-1 row is inserted.
                    If Not vsLotacao.EOF Then

                        glbSQL = "Update Lotacao set cdLocal = " & vsLocal("cdlocal").Value

                        glbSQL = glbSQL & ",CdLocalContabil = " & vsLocal("cdLocalContabil").Value

                        glbSQL = glbSQL & " where cdorganograma = " & POrganograma
                        glbSQL = glbSQL & " and   cdLotacao = '" & vsLocalCodigo & "'"
                    Else

                        glbSQL = "INSERT INTO Lotacao "
                        glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil,"
                        glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional ) VALUES ("
                        glbSQL = glbSQL & POrganograma & ", "
                        glbSQL = glbSQL & "'" & Format6(vsLocalCodigo, vsSelecao(1)) & "', "
                        ' Case 1 uses dsLocal and its first 8 characters. Cases 2 and 3 prefix the
                        ' name, cut it to 50 characters and use their tag as sgLotacao.
                        Select Case parLocalUtilizadoEm
                            Case 1
                                glbSQL = glbSQL & """" & supDuplicaAspas(vsLocal("dsLocal").Value) & """" & ", "
                                glbSQL = glbSQL & """" & supDuplicaAspas(Mid(vsLocal("dsLocal").Value, 1, 8)) & """" & ", "

                            Case 2
                                glbSQL = glbSQL & """" & supDuplicaAspas(Left("Local não Vinc. Hist. " & vsLocal("dsLocal").Value, 50)) & """" & ", "
                                glbSQL = glbSQL & """" & supDuplicaAspas("N_Vinc_H") & """" & ", "

                            Case 3
                                glbSQL = glbSQL & """" & supDuplicaAspas(Left("Local não Vinc. Hist. " & vsLocal("dsLocal").Value, 50)) & """" & ", "
                                glbSQL = glbSQL & """" & supDuplicaAspas("N_VincEE") & """" & ", "
                        End Select
                        glbSQL = glbSQL & UBound6(vsSelecao, 1) & ", "
                        glbSQL = glbSQL & vsLocal("cdlocal").Value & ", "
                        glbSQL = glbSQL & vsLocal("cdLocalContabil").Value & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & "'Locais não Vinculados', "
                        glbSQL = glbSQL & 0
                        glbSQL = glbSQL & ")"
                    End If
                    vsLotacao.Close()

                    ' Val makes the code numeric before the increment, so the next lookup and
                    ' insert use the following number.
                    vsLocalCodigo = Val(vsLocalCodigo) + 1
                Else

                    ' With several levels, the child code is the parent plus vnPos in the last
                    ' level's width; "08001" and 1 give "0800101". Names here come from dsLocal in
                    ' all three cases.
                    glbSQL = "INSERT INTO Lotacao "
                    glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil, "
                    glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao, sqIndicadorFuncional ) VALUES ("
                    glbSQL = glbSQL & POrganograma & ", "
                    glbSQL = glbSQL & "'" & vsLocalCodigo & Format6(vnPos, vsSelecao(UBound6(vsSelecao, 1))) & "', "
                    glbSQL = glbSQL & """" & supDuplicaAspas(vsLocal("dsLocal").Value) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(vsLocal("dsLocal").Value, 1, 8)) & """" & ", "
                    glbSQL = glbSQL & UBound6(vsSelecao, 1) & ", "
                    glbSQL = glbSQL & vsLocal("cdlocal").Value & ", "
                    glbSQL = glbSQL & vsLocal("cdLocalContabil").Value & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "'Locais não Vinculados', "
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ")"

                End If

                ' Runs whichever UPDATE or INSERT was built above for this local.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.actionQuery, glbPlataforma) Then
                    Exit Function
                End If

                ' Set after every successful write, so it stays False only when vsLocal had no
                ' rows.
                CriacaoLotacaoNaoVinculados = True

                vsLocal.MoveNext()

            Loop


            vsLocal.Close()

            ' Selects locals that are the destination of some deactivated local and also have a
            ' destination of their own.
            glbSQL = "SELECT CDLOCAL, CDLOCALDESTINO FROM LOCAL"
            glbSQL = glbSQL & " WHERE cdLocal IN "
            glbSQL = glbSQL & " (SELECT cdLocalDestino FROM LOCAL"
            glbSQL = glbSQL & " where not dtDesativacaoLocal is null and cdLocalDestino > 0 )"
            glbSQL = glbSQL & " and cdLocalDestino > 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snapShot, glbPlataforma, vsLocal) Then
                Exit Function
            End If

            ' Rows pointing at each such local are repointed to that local's own destination. If
            ' deactivated local 12 points to 20 and 20 points to 30, every row with cdLocalDestino
            ' = 20 gets 30. Each row read moves references one step along the chain.
            While Not vsLocal.EOF

                glbSQL = "UPDATE LOCAL "
                glbSQL = glbSQL & " SET CDLOCALDESTINO = " & vsLocal("cdLocalDestino").Value
                glbSQL = glbSQL & " WHERE CDLOCALDESTINO = " & vsLocal("cdlocal").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.actionQuery, glbPlataforma) Then
                    Exit Function
                End If

                vsLocal.MoveNext()
            End While

            'Criação da lotação de locais não vinculados - Fim

            Screen6.MousePointer = 0
        End If

    End Function

End Module
