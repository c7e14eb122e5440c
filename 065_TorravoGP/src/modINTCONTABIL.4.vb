' Builds a per-contract lotação table for the accounting integration of remuneration, and provides
' helpers that copy entries of the shared locTabelaCampo array. GERALOTACAOCONTABILMATRICULA first
' stamps the UG code onto the payroll table. It then creates the target table, plus an insert
' procedure on SQL Server. For each qualifying structure level, it inserts one pair of composed
' keys per distinct contract. Each stage runs only when the previous statement succeeded. The
' three Move routines share locTabelaCampo and the single slot ArrayWork(1), which is how two
' entries can be exchanged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Utils
Imports GARMETIX.eSocial.eSocialFila
Imports GP.Global
Imports GP.DAO
Imports GP.Dominio

Partial Public Module modINTCONTABIL

    'Geração Integração de Remuneração
    Public Sub GERALOTACAOCONTABILMATRICULA(ByVal PTabelaLot As String, ByVal PTabelaFicha As String, ByVal PTipo As Object, ByVal pAno As Object)
        ' rsEstrutura holds the structure levels that drive the insert loop; it stays open while
        ' snpWork is queried and closed for each level.
        Dim rsEstrutura As DAORecordset
        Dim cdOrgan As Short
        Dim wTipoRef As String
        Dim Ltabela As String

        Ltabela = ""
        ' cdOrgan picks which organogram's Lotacao rows are joined, and both the UPDATE and every
        ' INSERT below filter on it.
        cdOrgan = BuscaOrganogramaContabilNovo(PTipo, pAno)


        wTipoRef = ""
        ' Copies the first four characters of cdLotacao into cdUG for each payroll row whose
        ' positive cdLocalContabil matches a level-7 Lotacao row of this organogram. The INSERT
        ' below joins on cdUG, so this must run first. Rows with cdLocalContabil of zero or less
        ' are left untouched.
        glbSQL = "update " & PTabelaFicha
        glbSQL = glbSQL & " set " & PTabelaFicha & ".cdUG = mid(cdLotacao,1,4)"
        glbSQL = glbSQL & " from Lotacao"
        glbSQL = glbSQL & " where cdOrganograma =" & CStr(cdOrgan)
        glbSQL = glbSQL & " and " & PTabelaFicha & ".cdLocalContabil = Lotacao.cdLocalContabil"
        glbSQL = glbSQL & " and " & PTabelaFicha & ".cdLocalContabil > 0"

        glbSQL = glbSQL & " and nrNIvel = 7"

        ' Comparing Not result with zero is true when the call returns True, so the table is
        ' created only after the UPDATE succeeds; the same pattern guards the later stages.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma)) = 0 Then
            ' Access gets LONG and TEXT types, while other platforms get INT and VARCHAR with
            ' not-null keys. Column order is identical in both, because the INSERT ... SELECT
            ' below fills the columns by position and not by name.
            If glbPlataforma = ePlataforma.Access Then
                glbSQL = "CREATE TABLE " & PTabelaLot & " ("
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato LONG,"
                glbSQL = glbSQL & "cdVinculoEmpregaticio LONG,"
                glbSQL = glbSQL & "nrNivel INT,"
                glbSQL = glbSQL & "cdLotacaoNivel TEXT(50),"
                glbSQL = glbSQL & "cdLotacaoNivelRetencao TEXT(50))"
            Else
                glbSQL = "CREATE TABLE " & PTabelaLot & " ("
                glbSQL = glbSQL & "cdMatricula INT not null,"
                glbSQL = glbSQL & "sqContrato INT not null,"
                glbSQL = glbSQL & "cdVinculoEmpregaticio INT not null,"
                glbSQL = glbSQL & "nrNivel SMALLINT not null,"
                glbSQL = glbSQL & "cdLotacaoNivel VARCHAR(50),"
                glbSQL = glbSQL & "cdLotacaoNivelRetencao VARCHAR(50))"
            End If
            ' If CREATE TABLE fails, for example because a table of that name already exists,
            ' nothing else runs.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma)) = 0 Then
                ' Only SQL Server gets the procedure sp_ plus the table name, which inserts one
                ' row of the same six columns under serializable isolation. This sub never calls
                ' it, and failing to create it ends the sub before any data is written.
                If glbPlataforma = ePlataforma.SQLServer Then
                    glbSQL = "CREATE PROCEDURE dbo.sp_" & PTabelaLot
                    glbSQL = glbSQL & " @cdMatricula INT,"
                    glbSQL = glbSQL & "@sqContrato INT,"
                    glbSQL = glbSQL & "@cdVinculoEmpregaticio INT,"
                    glbSQL = glbSQL & "@nrNivel SMALLINT,"
                    glbSQL = glbSQL & "@cdLotacaoNivel VARCHAR(50),"
                    glbSQL = glbSQL & "@cdLotacaoNivelRetencao VARCHAR(50)"
                    glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
                    glbSQL = glbSQL & " INSERT INTO " & PTabelaLot & " ("
                    glbSQL = glbSQL & "cdMatricula,"
                    glbSQL = glbSQL & "sqContrato,"
                    glbSQL = glbSQL & "cdVinculoEmpregaticio,"
                    glbSQL = glbSQL & "nrNivel,"
                    glbSQL = glbSQL & "cdLotacaoNivel,"
                    glbSQL = glbSQL & "cdLotacaoNivelRetencao"
                    glbSQL = glbSQL & " ) VALUES ("
                    glbSQL = glbSQL & "@cdMatricula,"
                    glbSQL = glbSQL & "@sqContrato,"
                    glbSQL = glbSQL & "@cdVinculoEmpregaticio,"
                    glbSQL = glbSQL & "@nrNivel,"
                    glbSQL = glbSQL & "@cdLotacaoNivel,"
                    glbSQL = glbSQL & "@cdLotacaoNivelRetencao)"
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
                ' Selects the structure levels for this type and year that appear in
                ' ICEstruturaLancamentoRegistro with situation NO and content 'Sim', or with
                ' situation OS, O or R. PTipo and pAno are concatenated unquoted, so they must be
                ' numeric.
                Ltabela = "Select * from ICESTRUTURALOTACAO"
                Ltabela = Ltabela & " where cdTipoIntegracao =" & PTipo
                Ltabela = Ltabela & "  and  nrAnoExercicio = " & pAno
                Ltabela = Ltabela & " and cdNivelEstruturaLancamento in("
                Ltabela = Ltabela & " SELECT DISTINCT cdNivelEstruturaLancamento FROM ICEstruturaLancamentoRegistro"
                Ltabela = Ltabela & " where cdTipoIntegracao =" & PTipo
                Ltabela = Ltabela & " and nrAnoExercicio = " & pAno
                Ltabela = Ltabela & " And ((dsSituacao = 'NO' And dsConteudo = 'Sim')"
                Ltabela = Ltabela & " Or dsSituacao = 'OS' Or dsSituacao = 'O' Or dsSituacao = 'R'))"

                If (Not supCreateRecordset(Ltabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsRecordset, glbPlataforma, rsEstrutura)) = 0 Then
                    Do While rsEstrutura.EOF = False
                        ' Reads the reference types of the current level; they are concatenated,
                        ' but only the last character, taken from the last row read, decides the
                        ' suffix of both keys.
                        Ltabela = "Select * from ICESTRUTURALOTACAONIVEIS"
                        Ltabela = Ltabela & " where cdTipoIntegracao =" & PTipo
                        Ltabela = Ltabela & "  and  nrAnoExercicio = " & pAno
                        Ltabela = Ltabela & " and cdNivelEstruturaLancamento = " & rsEstrutura("cdNivelEstruturaLancamento").Value
                        If (Not supCreateRecordset(Ltabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsRecordset, glbPlataforma, snpWork)) = 0 Then
                            ' Resetting per level keeps one level's references from leaking into
                            ' the next; snpWork is declared outside this sub.
                            wTipoRef = ""
                            Do While snpWork.EOF = False
                                wTipoRef = wTipoRef & snpWork("TpReferencia").Value
                                snpWork.MoveNext()
                            Loop
                            snpWork.Close()

                            ' Inserts one row per distinct matricula, contract and bond
                            ' combination, with the level number written as a literal nrNivel.
                            Ltabela = "Insert into " & PTabelaLot & " SELECT distinct cdMatricula, sqContrato, cdVinculoEmpregaticio,"
                            Ltabela = Ltabela & rsEstrutura("cdNivelEstruturaLancamento").Value & " as nrNivel,"
                            ' cdLotacaoNivel is the first four characters of cdEventoLotacao, then
                            ' cdCategoriaEconomica, then the first four characters of cdLotacao,
                            ' then an optional suffix.
                            Ltabela = Ltabela & " substring(cdEventoLotacao,1,4) +"
                            Ltabela = Ltabela & " cdCategoriaEconomica +"
                            Ltabela = Ltabela & " substring(cdLotacao,1,4) "
                            ' Suffix C left-pads cdLocalContabil with zeros to four characters, so
                            ' 37 becomes '0037'. A value of five or more digits makes REPLICATE's
                            ' count negative, which yields NULL in SQL Server and therefore a NULL
                            ' key.
                            If Right(wTipoRef, 1) = "C" Then
                                Ltabela = Ltabela & " + REPLICATE('0', 4 - DATALENGTH(CAST(Lotacao.cdLocalContabil As VarChar)))  + substring(CAST(Lotacao.cdLocalContabil As VarChar),1,datalength(CAST(Lotacao.cdLocalContabil As VarChar)))  "
                            End If
                            ' Suffix L appends the joined cdLotacaoNivel column. Any other last
                            ' letter, or a level with no reference rows, adds no suffix.
                            If Right(wTipoRef, 1) = "L" Then
                                Ltabela = Ltabela & " + cdLotacaoNivel "
                            End If

                            If Right(wTipoRef, 1) = "I" Then
                                Ltabela = Ltabela & " + REPLICATE('0', 4 - DATALENGTH(CAST(nrSequenciaIndicadorContabilNivel As VarChar)))  + substring(CAST(nrSequenciaIndicadorContabilNivel As VarChar),1,datalength(CAST(nrSequenciaIndicadorContabilNivel As VarChar)))  "
                            End If
                            Ltabela = Ltabela & "  As cdLotacaoNivel,"
                            ' Levels 5, 12, 16 and 20 keep the first four characters of cdLotacao
                            ' in the retention key; other levels put '0000' there. With
                            ' cdEventoRetencao 'X' and cdLotacao starting '0102', level 5 yields
                            ' 'X0102' and level 3 yields 'X0000', each before the suffix.
                            Select Case rsEstrutura("cdNivelEstruturaLancamento").Value
                                Case 5, 12, 16, 20
                                    Ltabela = Ltabela & " cdEventoRetencao + substring(cdLotacao,1,4)"
                                Case Else
                                    Ltabela = Ltabela & " cdEventoRetencao + '0000'"
                            End Select

                            ' The retention key takes the same suffix as cdLotacaoNivel, so the
                            ' two keys differ only in their leading parts.
                            If Right(wTipoRef, 1) = "C" Then
                                Ltabela = Ltabela & " + REPLICATE('0', 4 - DATALENGTH(CAST(Lotacao.cdLocalContabil As VarChar)))  + substring(CAST(Lotacao.cdLocalContabil As VarChar),1,datalength(CAST(Lotacao.cdLocalContabil As VarChar)))"
                            End If
                            If Right(wTipoRef, 1) = "L" Then
                                Ltabela = Ltabela & " + cdLotacaoNivel "
                            End If
                            If Right(wTipoRef, 1) = "I" Then
                                Ltabela = Ltabela & " + REPLICATE('0', 4 - DATALENGTH(CAST(nrSequenciaIndicadorContabilNivel As VarChar)))  + substring(CAST(nrSequenciaIndicadorContabilNivel As VarChar),1,datalength(CAST(nrSequenciaIndicadorContabilNivel As VarChar)))  "
                            End If
                            Ltabela = Ltabela & " As cdLotacaoNivelRetencao "


                            ' The join keeps payroll rows whose Lotacao shares the positive
                            ' cdLocalContabil. That Lotacao must also have characters 35 to 46 of
                            ' cdLotacao equal to cdCategoriaEconomica and its first four
                            ' characters equal to the cdUG stamped earlier.
                            Ltabela = Ltabela & " from " & PTabelaFicha & ",Lotacao"
                            Ltabela = Ltabela & " where cdOrganograma =" & CStr(cdOrgan)
                            Ltabela = Ltabela & " AND Lotacao.cdLocalContabil = " & PTabelaFicha & ".cdLocalContabil"
                            Ltabela = Ltabela & " AND " & PTabelaFicha & ".cdLocalContabil > 0"
                            Ltabela = Ltabela & " AND mid(cdLotacao,35,12) = cdCategoriaEconomica"
                            Ltabela = Ltabela & " AND mid(cdLotacao,1,4) = cdUG"

                            ' A failed insert ends the sub, keeping rows already inserted for
                            ' earlier levels and leaving rsEstrutura open.
                            If Not supCreateRecordset(Ltabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma) Then
                                Exit Sub
                            Else
                                ' Only for the current level, retention keys whose first four
                                ' characters are '0000' are replaced by a single space.
                                Ltabela = "Update  " & PTabelaLot
                                Ltabela = Ltabela & " set cdLotacaoNivelRetencao = ' '"

                                Ltabela = Ltabela & " where nrNivel =" & rsEstrutura("cdNivelEstruturaLancamento").Value
                                Ltabela = Ltabela & " and mid(cdLotacaoNivelRetencao,1,4) = '0000'"
                                If Not supCreateRecordset(Ltabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma) Then
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' If the reference query fails, the sub ends without processing the
                            ' remaining levels.
                            Exit Sub
                        End If
                        rsEstrutura.MoveNext()
                    Loop
                    rsEstrutura.Close()
                    VB6Methods.DoEvents6()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies campo1 through campo12 from entry Y into entry x of locTabelaCampo. Together with
    ''' MoveArrayWork and MoveWorkArray, it lets two entries be exchanged through ArrayWork(1). Any
    ''' field added to the structure must be copied in all three routines.
    ''' </summary>
    Private Sub MoveArrayArray(ByVal x As Integer, ByVal Y As Integer)

        locTabelaCampo(x).campo1 = locTabelaCampo(Y).campo1
        locTabelaCampo(x).campo2 = locTabelaCampo(Y).campo2
        locTabelaCampo(x).campo3 = locTabelaCampo(Y).campo3
        locTabelaCampo(x).campo4 = locTabelaCampo(Y).campo4
        locTabelaCampo(x).campo5 = locTabelaCampo(Y).campo5
        locTabelaCampo(x).campo6 = locTabelaCampo(Y).campo6
        locTabelaCampo(x).campo7 = locTabelaCampo(Y).campo7
        locTabelaCampo(x).campo8 = locTabelaCampo(Y).campo8
        locTabelaCampo(x).campo9 = locTabelaCampo(Y).campo9
        locTabelaCampo(x).campo10 = locTabelaCampo(Y).campo10
        locTabelaCampo(x).campo11 = locTabelaCampo(Y).campo11
        locTabelaCampo(x).campo12 = locTabelaCampo(Y).campo12

    End Sub

    ''' <summary>
    ''' Saves entry x into the single work slot ArrayWork(1), overwriting whatever was saved there
    ''' before.
    ''' </summary>
    Private Sub MoveArrayWork(ByVal x As Integer)

        ArrayWork(1).campo1 = locTabelaCampo(x).campo1
        ArrayWork(1).campo2 = locTabelaCampo(x).campo2
        ArrayWork(1).campo3 = locTabelaCampo(x).campo3
        ArrayWork(1).campo4 = locTabelaCampo(x).campo4
        ArrayWork(1).campo5 = locTabelaCampo(x).campo5
        ArrayWork(1).campo6 = locTabelaCampo(x).campo6
        ArrayWork(1).campo7 = locTabelaCampo(x).campo7
        ArrayWork(1).campo8 = locTabelaCampo(x).campo8
        ArrayWork(1).campo9 = locTabelaCampo(x).campo9
        ArrayWork(1).campo10 = locTabelaCampo(x).campo10
        ArrayWork(1).campo11 = locTabelaCampo(x).campo11
        ArrayWork(1).campo12 = locTabelaCampo(x).campo12

    End Sub

    ''' <summary>
    ''' Restores the work slot into entry x, the inverse of MoveArrayWork. To exchange entries x and
    ''' y, save x, copy y into x, then restore into y.
    ''' </summary>
    Private Sub MoveWorkArray(ByVal x As Integer)

        locTabelaCampo(x).campo1 = ArrayWork(1).campo1
        locTabelaCampo(x).campo2 = ArrayWork(1).campo2
        locTabelaCampo(x).campo3 = ArrayWork(1).campo3
        locTabelaCampo(x).campo4 = ArrayWork(1).campo4
        locTabelaCampo(x).campo5 = ArrayWork(1).campo5
        locTabelaCampo(x).campo6 = ArrayWork(1).campo6
        locTabelaCampo(x).campo7 = ArrayWork(1).campo7
        locTabelaCampo(x).campo8 = ArrayWork(1).campo8
        locTabelaCampo(x).campo9 = ArrayWork(1).campo9
        locTabelaCampo(x).campo10 = ArrayWork(1).campo10
        locTabelaCampo(x).campo11 = ArrayWork(1).campo11
        locTabelaCampo(x).campo12 = ArrayWork(1).campo12

    End Sub

End Module
