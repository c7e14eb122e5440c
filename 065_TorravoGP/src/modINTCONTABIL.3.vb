' Builds, for one integration type and fiscal year, a work table that holds, per matrícula,
' contract and employment link, an accounting allocation key for each posting-structure level. It
' first stamps cdUG on the financial-record table and creates the target table, plus an insert
' procedure on platform 2. It then walks each non-excluded level of ICESTRUTURALOTACAO, reads that
' level's components to build parallel column and mask lists, and formats every matching financial
' row into a key. Rows go in one by one, or as batched EXEC calls on platform 2, under a progress
' window. glbSQL, glbParametro and snpWork are declared outside this routine and shared with it.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modVBSQL
Imports VBLibrary.modVB6
Imports LayoutsESocial
Imports SULibrary
Imports GP.Dominio
Imports GP.Dominio.AcessoDadosSqlServer
Imports GP.Dominio.Dao
Imports GP.Utils
Imports GP.DAO
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports GP.Acesso

#End Region
Partial Public Module modINTCONTABIL
 
    ''' <summary>
    ''' PTabelaLot names a table this routine creates, so it must not already exist or the CREATE
    ''' fails and the routine exits. PTipo and pAno are concatenated into every query as they are
    ''' and also choose the organogram.
    ''' </summary>
    Public Sub GERALOTACAOCONTABILMATRICULAant(ByVal PTabelaLot As String, ByVal PTabelaFicha As String, ByVal PTipo As Object, ByVal pAno As Object)

        Dim snpIcEst As DAORecordset
        Dim sqlNiveis As String = ""
        Dim vNivMascara As String = ""
        Dim vRetLivre As String = ""
        Dim i As Short
        Dim vListaLotA As String = ""
        Dim vListaLotC As String = ""
        Dim vContador As Integer
        Dim VCAMPO As String = ""
        Dim cdOrganograma As Short
        Dim dsMascara As String = ""
        Dim vSqlInsert As String = ""
        ' The organogram's mask, dsMascara, is later cut into per-level masks for lotação-type
        ' components.
        cdOrganograma = BuscaOrganogramaContabilNovo(CStr(PTipo), CStr(pAno))
        dsMascara = BuscaDescricao("Organograma", cdOrganograma, "cdOrganograma", "dsMascara", "")
        Dim vChave01 As String = ""

        'Atualiza Ugestora em ficha financeira
        glbSQL = "update " + PTabelaFicha
        ' cdUG receives the first four characters of cdLotacao. This must run before the PTipo = 1
        ' query below, which matches rows on mid(cdLotacao,1,4) = cdUG.
        glbSQL = glbSQL + " set " & PTabelaFicha & ".cdUG = mid(cdLotacao,1,4)"
        glbSQL = glbSQL + " from Lotacao"
        glbSQL = glbSQL + " where cdOrganograma =" + CStr(cdOrganograma)
        glbSQL = glbSQL + " and " & PTabelaFicha & ".cdLocalContabil = Lotacao.cdLocalContabil"
        glbSQL = glbSQL + " and " & PTabelaFicha & ".cdLocalContabil > 0"
        ' Only level-7 Lotacao rows of this organogram, with a positive cdLocalContabil, feed the
        ' update.
        glbSQL = glbSQL + " and nrNIvel = 7"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
            Exit Sub
        End If

        ' Both branches create the same six columns; only the type names differ by platform.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE TABLE " + PTabelaLot + " ("
            glbSQL = glbSQL + "cdMatricula LONG,"
            glbSQL = glbSQL + "sqContrato LONG,"
            glbSQL = glbSQL + "cdVinculoEmpregaticio LONG,"
            glbSQL = glbSQL + "nrNivel INT,"
            glbSQL = glbSQL + "cdLotacaoNivel TEXT(50),"
            glbSQL = glbSQL + "cdLotacaoNivelRetencao TEXT(50))"
        Else
            glbSQL = "CREATE TABLE " + PTabelaLot + " ("
            glbSQL = glbSQL + "cdMatricula INT not null,"
            glbSQL = glbSQL + "sqContrato INT not null,"
            glbSQL = glbSQL + "cdVinculoEmpregaticio INT not null,"
            glbSQL = glbSQL + "nrNivel SMALLINT not null,"
            glbSQL = glbSQL + "cdLotacaoNivel VARCHAR(50),"
            glbSQL = glbSQL + "cdLotacaoNivelRetencao VARCHAR(50))"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
            Exit Sub
        End If
        ' On platform 2, each row is inserted through this one-row procedure, called by batched
        ' EXEC statements and dropped after the final batch.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE PROCEDURE dbo.sp_" + PTabelaLot
            glbSQL = glbSQL + " @cdMatricula INT,"
            glbSQL = glbSQL + "@sqContrato INT,"
            glbSQL = glbSQL + "@cdVinculoEmpregaticio INT,"
            glbSQL = glbSQL + "@nrNivel SMALLINT,"
            glbSQL = glbSQL + "@cdLotacaoNivel VARCHAR(50),"
            glbSQL = glbSQL + "@cdLotacaoNivelRetencao VARCHAR(50)"
            glbSQL = glbSQL + " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            glbSQL = glbSQL + " INSERT INTO " + PTabelaLot + " ("
            glbSQL = glbSQL + "cdMatricula,"
            glbSQL = glbSQL + "sqContrato,"
            glbSQL = glbSQL + "cdVinculoEmpregaticio,"
            glbSQL = glbSQL + "nrNivel,"
            glbSQL = glbSQL + "cdLotacaoNivel,"
            glbSQL = glbSQL + "cdLotacaoNivelRetencao"
            glbSQL = glbSQL + " ) VALUES ("
            glbSQL = glbSQL + "@cdMatricula,"
            glbSQL = glbSQL + "@sqContrato,"
            glbSQL = glbSQL + "@cdVinculoEmpregaticio,"
            glbSQL = glbSQL + "@nrNivel,"
            glbSQL = glbSQL + "@cdLotacaoNivel,"
            glbSQL = glbSQL + "@cdLotacaoNivelRetencao)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Levels marked in ICEstruturaLancamentoRegistro with dsSituacao 'NO' and dsConteudo 'Não'
        ' are left out.
        sqlNiveis = "Select * from ICESTRUTURALOTACAO"
        sqlNiveis = sqlNiveis & " where cdTipoIntegracao =" & PTipo
        sqlNiveis = sqlNiveis & "  and  nrAnoExercicio = " & pAno
        sqlNiveis = sqlNiveis & " and cdNivelEstruturaLancamento not in("
        sqlNiveis = sqlNiveis & " SELECT DISTINCT cdNivelEstruturaLancamento FROM ICEstruturaLancamentoRegistro"
        sqlNiveis = sqlNiveis & " where cdTipoIntegracao =" & PTipo
        sqlNiveis = sqlNiveis & " and nrAnoExercicio = " & pAno
        sqlNiveis = sqlNiveis & " And dsSituacao = 'NO'"
        sqlNiveis = sqlNiveis & " And dsConteudo = 'Não')"

        If Not supCreateRecordset(sqlNiveis, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpIcEst) Then
            Exit Sub
        End If

        InstanciaProgressoCria("", 0, False, "Aguarde... ", "Gerando", " Lotação Contábil", "", False)
        While Not snpIcEst.EOF

            ' These arrays are rebuilt for each level. Slot 0 is never filled, and the loops below
            ' start at 1. vaN stays 0 for any component that did not receive an organogram-derived
            ' mask.
            Dim vParam(0) As String
            Dim vMask(0) As String
            Dim vaN(0) As Short
            vListaLotA = ""

            sqlNiveis = "Select * from ICESTRUTURALOTACAONIVEIS"
            sqlNiveis = sqlNiveis & " where cdTipoIntegracao =" & PTipo
            sqlNiveis = sqlNiveis & "  and  nrAnoExercicio = " & pAno
            sqlNiveis = sqlNiveis & " and cdNivelEstruturaLancamento = " & snpIcEst("cdNivelEstruturaLancamento").Value

            If Not supCreateRecordset(sqlNiveis, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            While Not snpWork.EOF
                ' All three arrays grow together, so index i describes the same component in each.
                ReDim Preserve vParam(VB6ArrayMethods.UBound6(vParam, 1) + 1)
                ReDim Preserve vMask(VB6ArrayMethods.UBound6(vMask, 1) + 1)
                ReDim Preserve vaN(VB6ArrayMethods.UBound6(vaN, 1) + 1)

                ' 'L' and 'F' read cdLotacao, 'I' reads the indicator column numbered by
                ' cdReferencia, 'C' reads cdLocalContabil, and any other type reads cdEvento.
                If (snpWork("TpReferencia").Value = "L") Or (snpWork("TpReferencia").Value = "F") Then
                    vParam(VB6ArrayMethods.UBound6(vParam, 1)) = "cdLotacao"
                ElseIf snpWork("TpReferencia").Value = "I" Then
                    vParam(VB6ArrayMethods.UBound6(vParam, 1)) = "nrSequenciaIndicadorContabil" & snpWork("cdReferencia").Value
                ElseIf snpWork("TpReferencia").Value = "C" Then
                    vParam(VB6ArrayMethods.UBound6(vParam, 1)) = "cdLocalContabil"
                Else
                    vParam(VB6ArrayMethods.UBound6(vParam, 1)) = "cdEvento"
                End If

                ' 'I' and 'E' get a 20-digit mask and 'C' a 4-digit mask. Any other type takes the
                ' organogram mask up to level cdReferencia and records that level in vaN, which
                ' selects mask editing later.
                If (snpWork("TpReferencia").Value = "I") Or (snpWork("TpReferencia").Value = "E") Then
                    vMask(VB6ArrayMethods.UBound6(vMask, 1)) = "####################"
                ElseIf (snpWork("TpReferencia").Value = "C") Then
                    vMask(VB6ArrayMethods.UBound6(vMask, 1)) = "####"
                Else
                    'busca a mascara do organograma respectivo
                    vNivMascara = supRetornaNNiveisMascara(dsMascara, snpWork("cdReferencia").Value)

                    vNivMascara = supTiraMascara(vNivMascara, vRetLivre)

                    vMask(VB6ArrayMethods.UBound6(vMask, 1)) = vNivMascara
                    vaN(VB6ArrayMethods.UBound6(vaN, 1)) = CShort(snpWork("cdReferencia").Value)
                End If

                ' For example, a 'C' component followed by an 'I' component yields
                ' "####.####################" once the trailing dot is removed.
                vListaLotA = vListaLotA + vMask(VB6ArrayMethods.UBound6(vMask, 1)) + "."

                snpWork.MoveNext()
            End While
            snpWork.Close()
            If vListaLotA <> "" Then
                ' Only the trailing separator is removed; with no components the list stays empty.
                vListaLotA = Mid(vListaLotA, 1, VB6Methods.Len6(vListaLotA) - 1)
            End If

            glbParametro = ""
            ' Indicator columns are not in the fixed column list of the query, so they are
            ' gathered here and appended to its SELECT.
            For i = 1 To VB6ArrayMethods.UBound6(vParam, 1)
                If Mid(vParam(i), 1, 28) = "nrSequenciaIndicadorContabil" Then
                    glbParametro = glbParametro + vParam(i) + ","
                End If
            Next
            If glbParametro <> "" Then
                glbParametro = Mid(glbParametro, 1, VB6Methods.Len6(glbParametro) - 1)
                sqlNiveis = "Select distinct cdMatricula, sqContrato, cdEvento, cdEventoRetencao, cdLotacao, cdCategoriaEconomica, cdVinculoEmpregaticio, " & PTabelaFicha & ".cdLocalContabil," & glbParametro & " from " & PTabelaFicha & ",Lotacao"
            Else
                sqlNiveis = "Select distinct cdMatricula, sqContrato, cdEvento, cdEventoRetencao, cdLotacao, cdCategoriaEconomica, cdVinculoEmpregaticio, " & PTabelaFicha & ".cdLocalContabil  from " & PTabelaFicha & ",Lotacao"
            End If

            sqlNiveis = sqlNiveis & " where cdOrganograma =" & cdOrganograma

            ' Type 1 matches through cdLocalContabil plus two positional checks on cdLotacao;
            ' every other type matches through cdLocal only.
            If PTipo = 1 Then
                sqlNiveis = sqlNiveis & " AND Lotacao.cdLocalContabil = " & PTabelaFicha & ".cdLocalContabil"
                sqlNiveis = sqlNiveis & " AND " & PTabelaFicha & ".cdLocalContabil > 0"
                ' Characters 35 to 46 of cdLotacao must equal the row's cdCategoriaEconomica.
                sqlNiveis = sqlNiveis & " AND mid(cdLotacao,35,12) = cdCategoriaEconomica"
                sqlNiveis = sqlNiveis & " AND mid(cdLotacao,1,4) = cdUG"
            Else
                sqlNiveis = sqlNiveis & " AND Lotacao.cdLocal = " & PTabelaFicha & ".cdLocal"
            End If
            If Not supCreateRecordset(sqlNiveis, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            vContador = 0
            While Not snpWork.EOF
                vContador = vContador + 1
                VB6Methods.DoEvents6()
                vListaLotC = ""
                ' Each component's text is appended in level order. Organogram components go
                ' through supEditaMascara and supTiraMascara; the others are formatted with the
                ' converted mask.
                For i = 1 To VB6ArrayMethods.UBound6(vParam, 1)
                    VCAMPO = UCase(vParam(i))
                    If vaN(i) > 0 Then
                        vNivMascara = supEditaMascara(snpWork(VCAMPO).Value, vMask(i))
                        vListaLotC = vListaLotC & supTiraMascara(vNivMascara, vRetLivre)
                    Else
                        If VCAMPO = "CDEVENTO" Then
                            ' For an event, the key text is cdEvento padded to four digits, then
                            ' cdCategoriaEconomica, then the first four characters of cdLotacao,
                            ' all formatted with the component mask; for example, cdEvento 7
                            ' starts as "0007".
                            vListaLotC = vListaLotC & VB6Methods.Format6(VB6Methods.Format6(snpWork(VCAMPO).Value, "0000", 0, 0) & snpWork("cdCategoriaEconomica").Value & Mid(snpWork("cdLotacao").Value, 1, 4), modGPLIB.funTrocaMascara(vMask(i)), 0, 0)
                        Else
                            vListaLotC = vListaLotC & VB6Methods.Format6(snpWork(VCAMPO).Value, modGPLIB.funTrocaMascara(vMask(i)), 0, 0)
                        End If
                    End If
                Next
                ' The concatenated component text is edited with the joined mask, which puts the
                ' separators back between components.
                vChave01 = supEditaMascara(vListaLotC, vListaLotA)

                Dim cdEventoRetencao As String = ""
                ' For example, with cdEventoRetencao 12 and a key ending in "00123", the result is
                ' "120000" followed by "00123", giving "12000000123". If the key ends in "00000",
                ' it stays "120000". It stays empty when the retention event is 0.
                If snpWork("cdEventoRetencao").Value > 0 Then
                    cdEventoRetencao = snpWork("cdEventoRetencao").Value & "0000"
                    If (VB.Right(vChave01, 5)) <> "00000" Then
                        cdEventoRetencao = cdEventoRetencao & Vb.Right(vChave01, 5)
                    End If
                End If

                ' RecordCount is shown as the total; the counter restarts for each level.
                InstanciaProgressoAtualiza("Aguarde... ", "Gerando Lotação Contábil ", vContador & " de " & snpWork.RecordCount & " Nível Estrutura = " & snpIcEst("cdNivelEstruturaLancamento").Value, "", 0)

                ' Platform 2 collects EXEC calls into one string instead of running a statement
                ' per row.
                If glbPlataforma = 2 Then
                    vSqlInsert = vSqlInsert & " EXEC sp_" & PTabelaLot & " "
                    vSqlInsert = vSqlInsert & snpWork("cdMatricula").Value & ", "
                    vSqlInsert = vSqlInsert & snpWork("Sqcontrato").Value & ", "
                    vSqlInsert = vSqlInsert & snpWork("cdVinculoEmpregaticio").Value & ", "
                    vSqlInsert = vSqlInsert & snpIcEst("cdNivelEstruturaLancamento").Value & ", "
                    vSqlInsert = vSqlInsert & "'" & Trim(supTiraMascara(vChave01, glbParametro)) & "', "
                    vSqlInsert = vSqlInsert & "'" & Trim(supTiraMascara(cdEventoRetencao, glbParametro)) & "'; "
                    ' Once the batch passes 30000 characters it is executed and cleared. Whatever
                    ' remains after the last level is flushed after the loop.
                    If VB6Methods.Len6(vSqlInsert) > 30000 Then
                        If Not supCreateRecordset(vSqlInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                            Exit Sub
                        Else
                            vSqlInsert = ""
                        End If
                    End If
                Else
                    ' Other platforms run one INSERT per row, with the level number from the outer
                    ' recordset stored as nrNivel.
                    sqlNiveis = "INSERT INTO  " & PTabelaLot
                    sqlNiveis = sqlNiveis & "(cdMatricula, sqContrato, cdVinculoEmpregaticio, nrNivel, cdLotacaoNivel, cdLotacaoNivelRetencao) VALUES ("
                    sqlNiveis = sqlNiveis & snpWork("cdMatricula").Value & ", "
                    sqlNiveis = sqlNiveis & snpWork("Sqcontrato").Value & ", "
                    sqlNiveis = sqlNiveis & snpWork("cdVinculoEmpregaticio").Value & ", "
                    sqlNiveis = sqlNiveis & snpIcEst("cdNivelEstruturaLancamento").Value & ", "

                    sqlNiveis = sqlNiveis & "'" & Trim(supTiraMascara(vChave01, glbParametro)) & "',"
                    sqlNiveis = sqlNiveis & "'" & Trim(supTiraMascara(cdEventoRetencao, glbParametro)) & "')"

                    If Not supCreateRecordset(sqlNiveis, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
                snpWork.MoveNext()
            End While
            snpWork.Close()
            ' Moves on to the next level; the arrays and key lists are rebuilt on the next pass.
            snpIcEst.MoveNext()
        End While
        snpIcEst.Close()
        ' The final partial batch runs first, then the procedure is dropped, since the EXEC calls
        ' depend on it.
        If glbPlataforma = 2 AndAlso vSqlInsert <> "" Then
            If Not supCreateRecordset(vSqlInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                Exit Sub
            End If
            sqlNiveis = "DROP PROCEDURE sp_" + PTabelaLot

            If Not supCreateRecordset(sqlNiveis, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                Exit Sub
            End If
        End If
        ' The progress window is closed only on this normal path, after all levels are done.
        InstanciaProgressoDestroi()
        VB6Methods.DoEvents6()

    End Sub


End Module
