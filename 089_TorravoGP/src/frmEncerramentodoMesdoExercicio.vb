' Closes a monthly accounting-integration period stored in ICTipo, whose inSituacao column moves a
' month through 'A', 'F' and 'E', and it can also send an 'F' month back to 'A'. Form_Load and
' subLimpa_Form fill the mask with the earliest 'A' or 'F' month, and the mask's Leave handler
' looks that month up to decide which actions are enabled. Ticking chkLiberaMes enables Grava,
' which reopens the month and deletes its ICMovimento rows. The close action in
' sbbButtonBar_OutrosEventos checks its preconditions and then, inside supBeginTrans, runs
' funCopiaRegistro (which calls funDeletaRegistro first), funRemoveRegICLotacao and
' funEncerraRegistro in that order. Every step builds its SQL in the shared global glbSQL and runs
' it through supCreateRecordset, and several steps read results from the shared glbSnapShot.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmEncerramentodoMesdoExercicio
    ''' <summary>
    ''' Form_Load sets this to -1 when ICTipo has no 'A' or 'F' row and to 0 otherwise;
    ''' Form_Activate reads it to decide whether to close the form.
    ''' </summary>
    Private glfFechaForm As Double


    ''' <summary>
    ''' Resets the form to its idle state: both action buttons are disabled, the release checkbox is
    ''' hidden and the mask is unlocked. It then reloads the default month the same way Form_Load
    ''' does, which is why Grava and the close action call it when they finish.
    ''' </summary>
    Private Sub subLimpa_Form()
        Dim sdynAux As DAORecordset
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = False
            mskMesAnoExercicio.Text = ""
            chkLiberaMes.Value = 0
            chkLiberaMes.Visible = False
            mskMesAnoExercicio.Enabled = True
            mskMesAnoExercicio.SetFocus()

            ' Ordering by year and then month puts the earliest 'A' or 'F' period in the first
            ' row, and that first row is the only one read.
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') ORDER BY nrAnoExercicio,nrMesExercicio"
            ' When the query fails, the mask keeps the blank value set above and the mouse pointer
            ' is restored.
            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not sdynAux.EOF Then
                ' Month 3 and year 2024 give "03" and "2024", which are joined into "03/2024" and
                ' then passed through the MM/YYYY format for the mask.
                mskMesAnoExercicio.Text = Format6(Format6(sdynAux("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(sdynAux("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            Else
                mskMesAnoExercicio.Text = ""

            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' Copies the rows of one exercise month into the following month across eight tables, in this
    ''' order: ICTipo, the three ICEstrutura tables, ICLotacaoOrganograma, ICLocalContabil,
    ''' ICEVENTO, ICLotacao and ICCategoriaEconomica. Each table goes through the same steps: SELECT
    ''' INTO a temp table, UPDATE the month and year in the temp table, INSERT back into the source
    ''' table, then drop the temp table. The steps are nested, so the first failure stops the chain
    ''' and returns False. Tables copied before the failure are undone only by the caller's
    ''' rollback.
    ''' </summary>
    Private Function funCopiaRegistro(ByVal parMesExercicio As Short, parAnoExercicio As Short) As Boolean

        Dim lMesAnoReferencia As String
        Dim lTabelaTemp As String

        Dim lAnoExercicioAtual As Short
        Dim lMesExercicioAtual As Short

        Dim lcdOrganograma As Short


        ' The month is not zero-padded, so month 12 of 2024 gives "12/2024". That string is
        ' formatted as mm/yyyy and used as a date.
        lMesAnoReferencia = CStr(parMesExercicio) & "/" & CStr(parAnoExercicio)
        ' The temp table name is "TMP" followed by Timer6() formatted to six digits. A new name is
        ' built after each table's temp is dropped, so each batch creates its own table.
        lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)
        '-----------------------------------------------------------------------
        ' Define parâmetros
        '-----------------------------------------------------------------------
        lAnoExercicioAtual = Year(DateAdd6("m", 1, Format6(lMesAnoReferencia, "mm/yyyy", 0, 0)))
        lMesExercicioAtual = Month(DateAdd6("m", 1, Format6(lMesAnoReferencia, "mm/yyyy", 0, 0)))

        'Remove o fechamento do novo exercício
        funCopiaRegistro = False
        SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICTIPO"
        ' Deleting the target month first stops a repeated run from duplicating rows. If the
        ' delete fails, nothing is copied and False is returned.
        If funDeletaRegistro(lMesExercicioAtual, lAnoExercicioAtual) Then
            glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICTipo"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
            glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
            ' The copied ICTipo row is cleared of its closing date here and set to status 'A'
            ' further down, so the new month starts open.
            glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET dtEncerramento = NULL, "

            ' When the year rolls over, the new month's cdOrganogramaContabil restarts at 1.
            ' Otherwise it is the highest cdOrganograma used in ICLotacaoOrganograma for that year
            ' plus one: a maximum of 4 gives 5, and an EOF result gives 1 + 1 = 2.
            If lAnoExercicioAtual > parAnoExercicio Then
                glbSQL = glbSQL & " cdOrganogramaContabil = 1,"
            Else
                If Not supCreateRecordset("SELECT MAX(cdOrganograma) As cdOrganograma FROM ICLotacaoOrganograma" &
                                      " Where nrAnoExercicio = " & parAnoExercicio, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma) Then
                    Exit Function
                End If
                ' This call passes no output recordset, so its result is read through the shared
                ' glbSnapShot, which is closed right after it is read.
                If Not glbSnapShot.EOF Then
                    lcdOrganograma = glbSnapShot("cdOrganograma").Value
                Else
                    lcdOrganograma = 1
                End If

                glbSnapShot.Close()
                glbSQL = glbSQL & " cdOrganogramaContabil = " & (lcdOrganograma + 1) & ","
            End If
            glbSQL = glbSQL & " inSituacao = 'A', nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

            'insere o exercício atualizado
            glbSQL = glbSQL & " INSERT INTO ICTIPO SELECT * FROM " & lTabelaTemp

            ' The SELECT INTO, UPDATE and INSERT are sent as one batch in a single call.
            If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                Exit Function
            Else
                subDestroiTabelaTemp(lTabelaTemp)
                lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICESTRUTURALANCAMENTO"

                ' The next four tables repeat the same copy pattern; only the month and year
                ' change, and no other columns are touched.
                glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICESTRUTURALANCAMENTO"
                glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                'insere o exercício atualizado
                glbSQL = glbSQL & " INSERT INTO ICESTRUTURALANCAMENTO SELECT * FROM " & lTabelaTemp

                If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                    Exit Function
                Else
                    subDestroiTabelaTemp(lTabelaTemp)
                    lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                    SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICESTRUTURALANCAMENTOCODIGO"

                    glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICESTRUTURALANCAMENTOCODIGO"
                    glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                    glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                    glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                    'insere o exercício atualizado
                    glbSQL = glbSQL & " INSERT INTO ICESTRUTURALANCAMENTOCODIGO SELECT * FROM " & lTabelaTemp

                    If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                        Exit Function

                    Else
                        subDestroiTabelaTemp(lTabelaTemp)
                        lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                        SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICEstruturaLancamentoRegistro"

                        glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICEstruturaLancamentoRegistro"
                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                        glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                        'insere o exercício atualizado
                        glbSQL = glbSQL & " INSERT INTO ICEstruturaLancamentoRegistro SELECT * FROM " & lTabelaTemp

                        If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                            Exit Function

                        Else
                            subDestroiTabelaTemp(lTabelaTemp)
                            lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                            SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICLotacaoOrganograma"

                            ' Only the source month's ICLotacaoOrganograma rows whose
                            ' cdOrganograma matches that month's ICTipo.cdOrganogramaContabil are
                            ' copied. The subquery reads the source month's ICTipo row, which the
                            ' ICTipo step left unchanged.
                            glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICLotacaoOrganograma"
                            glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                            glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio
                            glbSQL = glbSQL & " AND cdOrganograma = ("
                            glbSQL = glbSQL & " SELECT cdOrganogramaContabil FROM ICTipo"
                            glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                            glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ");"
                            glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET "

                            ' Renumbers the copied organograma by the same rule used for ICTipo.
                            ' No ICLotacaoOrganograma rows for the source year are added between
                            ' the two MAX reads, so both reads give the same value and the new
                            ' ICTipo.cdOrganogramaContabil matches the copied rows' cdOrganograma.
                            If lAnoExercicioAtual > parAnoExercicio Then
                                glbSQL = glbSQL & " cdOrganograma = 1,"
                            Else
                                If Not supCreateRecordset("SELECT MAX(cdOrganograma) As cdOrganograma FROM ICLotacaoOrganograma" &
                                                     " Where nrAnoExercicio = " & parAnoExercicio, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma) Then
                                    Exit Function
                                End If
                                If Not glbSnapShot.EOF Then
                                    lcdOrganograma = glbSnapShot("cdOrganograma").Value
                                Else
                                    lcdOrganograma = 1
                                End If

                                glbSnapShot.Close()

                                glbSQL = glbSQL & " cdOrganograma = " & (lcdOrganograma + 1) & ","
                            End If
                            glbSQL = glbSQL & " nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                            'insere o exercício atualizado
                            glbSQL = glbSQL & " INSERT INTO ICLotacaoOrganograma SELECT * FROM " & lTabelaTemp

                            If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                                Exit Function
                            Else

                                subDestroiTabelaTemp(lTabelaTemp)
                                lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                                SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICLocalContabil"

                                glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICLocalContabil"
                                glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                                glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                                glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                                'insere o exercício atualizado
                                glbSQL = glbSQL & " INSERT INTO ICLocalContabil SELECT * FROM " & lTabelaTemp

                                If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                                    Exit Function

                                Else

                                    subDestroiTabelaTemp(lTabelaTemp)
                                    lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                                    SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICEVENTO"

                                    glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICEVENTO"
                                    glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                                    glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                                    glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                                    'insere o exercício atualizado
                                    glbSQL = glbSQL & " INSERT INTO ICEVENTO SELECT * FROM " & lTabelaTemp

                                    If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then

                                        Exit Function

                                    Else

                                        subDestroiTabelaTemp(lTabelaTemp)
                                        lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                                        SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICLotacao"

                                        ' ICLotacao differs from the other tables because copied
                                        ' rows whose validity date falls before the first day of
                                        ' the new month are deleted from the temp table before the
                                        ' insert. Rows with a NULL DTVALIDADE do not satisfy the
                                        ' comparison and are kept.
                                        glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICLotacao"
                                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                                        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

                                        ' For a new month of 3 in 2025 the string "01/03/2025" is
                                        ' built and reformatted with mm/dd/yyyy before being used
                                        ' as the cutoff literal.
                                        glbSQL = glbSQL & " DELETE FROM  " & lTabelaTemp & " WHERE  DTVALIDADE < '" & Format6("01/" & Format6(lMesExercicioAtual, "00", 0, 0) & "/" & CStr(lAnoExercicioAtual), "mm/dd/yyyy", 0, 0) & "'"
                                        glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                                        'insere o exercício atualizado
                                        glbSQL = glbSQL & " INSERT INTO ICLotacao SELECT * FROM " & lTabelaTemp

                                        If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                                            Exit Function
                                        Else

                                            subDestroiTabelaTemp(lTabelaTemp)
                                            lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

                                            SSPAguardeProcessando.Caption = "Aguarde... Copiando Exercício - ICCategoriaEconomica"

                                            glbSQL = "SELECT * INTO " & lTabelaTemp & " FROM ICCategoriaEconomica"
                                            glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
                                            glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
                                            glbSQL = glbSQL & " UPDATE " & lTabelaTemp & " SET nrAnoExercicio = " & lAnoExercicioAtual & ", nrMesExercicio = " & lMesExercicioAtual & "; "

                                            'insere o exercício atualizado
                                            glbSQL = glbSQL & " INSERT INTO ICCategoriaEconomica SELECT * FROM " & lTabelaTemp

                                            If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                                                Exit Function
                                            Else
                                                subDestroiTabelaTemp(lTabelaTemp)
                                                ' True is returned only after all eight tables have
                                                ' been copied and the last temp table has been
                                                ' dropped.
                                                funCopiaRegistro = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes one month's rows from the same eight tables that funCopiaRegistro copies, all in one
    ''' batch, so the copy can then run into an empty target month. It returns True only when the
    ''' batch succeeds.
    ''' </summary>
    Private Function funDeletaRegistro(ByVal parMesExercicio As Short, parAnoExercicio As Short) As Boolean

        funDeletaRegistro = False
        glbSQL = "DELETE FROM ICTipo "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        'delete exercício atualizado
        glbSQL = glbSQL & " DELETE FROM ICESTRUTURALANCAMENTO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        'delete exercício atualizado
        glbSQL = glbSQL & " DELETE FROM ICESTRUTURALANCAMENTOCODIGO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        'delete exercício atualizado
        glbSQL = glbSQL & " DELETE FROM ICEstruturaLancamentoRegistro "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        'delete exercício atualizado
        glbSQL = glbSQL & " DELETE FROM ICLotacaoOrganograma "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        'delete exercício atualizado
        glbSQL = glbSQL & " DELETE FROM ICLocalContabil "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        glbSQL = glbSQL & " DELETE FROM ICEVENTO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        glbSQL = glbSQL & " DELETE FROM ICLOTACAO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        glbSQL = glbSQL & " DELETE FROM ICCategoriaEconomica "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"

        If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
            Exit Function
        Else
            funDeletaRegistro = True
        End If


    End Function


    ''' <summary>
    ''' Prunes ICLotacao for the month it is given; the caller passes the newly created month. A
    ''' join against ICEvento and level-8 ICLotacaoOrganograma rows of the same month selects rows
    ''' whose validity date is before the first day of that month, and their key columns are saved
    ''' into a temp table. The second statement then deletes the matching rows and drops the temp
    ''' table.
    ''' </summary>
    Private Function funRemoveRegICLotacao(ByVal parMesExercicio As Short, parAnoExercicio As Short) As Boolean

        Dim lTabelaTemp As String

        Dim lDataValidade As String


        ' Month 3 of 2025 builds "03/01/2025", the first day of the month in month/day/year order,
        ' which is used as the cutoff.
        lDataValidade = Format6(Format6(parMesExercicio, "00", 0, 0) & "/01/" & CStr(parAnoExercicio), Nothing, 0, 0)
        lTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)


        funRemoveRegICLotacao = False
        SSPAguardeProcessando.Caption = "Aguarde... Removendo Registros - ICLotacao"
        glbSQL = "SELECT tab1.cdNivelEstruturaLancamento,tab1.cdCodigoContabil,cdverba,tab1.cdLocalContabil,tab1.cdTpRegistro"
        glbSQL = glbSQL & " INTO " & lTabelaTemp & " FROM ICLotacao as tab1,ICEvento as tab2,ICLotacaoOrganograma as tab3"
        glbSQL = glbSQL & " WHERE tab1.nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & parAnoExercicio
        glbSQL = glbSQL & " AND tab2.nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND tab2.nrAnoExercicio = " & parAnoExercicio
        glbSQL = glbSQL & " AND tab3.nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND tab3.nrAnoExercicio = " & parAnoExercicio
        glbSQL = glbSQL & " AND tab3.nrNivel = 8"
        glbSQL = glbSQL & " AND tab1.cdLocalContabil = tab3.cdLocalContabil"
        glbSQL = glbSQL & " AND tab1.cdverba = tab2.cdEvento"
        glbSQL = glbSQL & " AND tab1.cdReferencia = tab2.cdReferencia"
        ' The event's trimmed economic category must equal cdLotacao read from character 43 to the
        ' end.
        glbSQL = glbSQL & " AND RTRIM(LTRIM(tab2.cdCategoriaEconomica)) = SUBSTRING(cdLotacao,43,len(cdLotacao))"
        ' Rows with no validity date are never selected.
        glbSQL = glbSQL & " AND (tab1.dtValidade is not null and tab1.dtValidade < '" & lDataValidade & "');"

        ' Passed as an append-mode call because the SELECT INTO creates the temp table and returns
        ' no rows to read.
        If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
            Exit Function
        Else

            glbSQL = "DELETE FROM ICLotacao"
            ' Each key column is tested on its own with IN against the matching temp column, not
            ' as a combined key, and only rows of the given month are affected.
            glbSQL = glbSQL & " WHERE cdNivelEstruturaLancamento in ( SELECT tmp.cdNivelEstruturaLancamento FROM " & lTabelaTemp & " As tmp)"

            glbSQL = glbSQL & " AND cdCodigoContabil in ( SELECT tmp.cdCodigoContabil FROM " & lTabelaTemp & " As tmp)"
            glbSQL = glbSQL & " AND cdverba in ( SELECT tmp.cdverba FROM " & lTabelaTemp & " As tmp)"
            glbSQL = glbSQL & " AND cdLocalContabil in ( SELECT tmp.cdLocalContabil FROM " & lTabelaTemp & " As tmp)"
            glbSQL = glbSQL & " AND cdTpRegistro in ( SELECT tmp.cdTpRegistro FROM " & lTabelaTemp & " As tmp)"
            glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio
            glbSQL = glbSQL & " AND nrMesExercicio = " & parMesExercicio

            If Not supCreateRecordset(glbSQL, snpTransaction, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                Exit Function
            Else
                subDestroiTabelaTemp(lTabelaTemp)
                funRemoveRegICLotacao = True
            End If

        End If


    End Function

    ''' <summary>
    ''' Closes the month by setting inSituacao to 'E' and stamping today's date as a #mm/dd/yyyy#
    ''' literal. The result of this step is what the Leave handler later reads to reject the month
    ''' as already closed.
    ''' </summary>
    Private Function funEncerraRegistro(ByVal parMesExercicio As Short, parAnoExercicio As Short) As Boolean

        funEncerraRegistro = False
        SSPAguardeProcessando.Caption = "Aguarde... Encerrando Exercício"
        glbSQL = "UPDATE ICTipo SET "
        glbSQL = glbSQL & " inSituacao = 'E'"
        glbSQL = glbSQL & " ,dtEncerramento = #" & Format6(Today, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio

        If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
            Exit Function
        Else
            funEncerraRegistro = True
        End If

    End Function


    ''' <summary>
    ''' The checkbox is shown only for an 'F' month. Unchecking it clears the whole form through
    ''' subLimpa_Form. Checking it disables the close button either way, so releasing and closing
    ''' cannot both be armed at once.
    ''' </summary>
    Private Sub chkLiberaMes_Click() Handles chkLiberaMes.Click
        Try

            If chkLiberaMes.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                sbbButtonBar.ButtonEnabled("Grava") = False
                subLimpa_Form()
            Else
                Dim lPermite As Boolean
                ' Grava is enabled only when supPermiteGravacao allows writing for this form.
                lPermite = supPermiteGravacao(Me, True, False)
                sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = False
                If lPermite Then
                    sbbButtonBar.ButtonEnabled("Grava") = True
                End If
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' When Form_Load flagged that there is no configuration, the unload is queued with BeginInvoke
    ''' so it runs after activation has finished. Otherwise focus goes back to the month field.
    ''' </summary>
    Private Sub Form_Activate()

        Try

            If glfFechaForm = -1 Then
                Me.BeginInvoke(Sub()
                                   Unload6(Me)
                               End Sub)
                Exit Sub
            End If


            supVoltaCampo(mskMesAnoExercicio)

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub Form_Load()

        Dim sdynAux As DAORecordset

        Try

            ' Standard form properties are applied before any data is loaded.
            Call ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            glfFechaForm = 0
            'Carrega a data que está na tabela global do sistema
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') ORDER BY nrAnoExercicio,nrMesExercicio"
            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no 'A' or 'F' month there is nothing to work on. The form is shrunk to zero
            ' size and glfFechaForm is set so that Form_Activate closes it.
            If sdynAux.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation + vbOKOnly)
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar.ButtonEnabled("Grava") = False
                Me.Width = 0
                Me.Height = 0
                glfFechaForm = -1
                Exit Sub
            End If

            ' Shows the earliest open or finished month, formatted the same way as in
            ' subLimpa_Form.
            mskMesAnoExercicio.Text = Format6(Format6(sdynAux("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(sdynAux("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = False

            sbbButtonBar.ButtonEnabled("Grava") = False

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup dialog, which reads its settings from these shared globals, over
    ''' every ICTipo month, newest first. The chosen MesAno comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskMesAnoExercicio_ButtonClick() Handles mskMesAnoExercicio.ButtonClick
        Try
            DoEvents6()
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno dtEncerramento"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Data do Encerramento]"
            glbRetorno = "MesAno"
            ' Right(...,7) zero-pads the month: 3/2024 gives '03/2024', and 11/2024 gives
            ' '011/2024', which Right cuts to '11/2024'. Style 103 shows the closing date as
            ' dd/mm/yyyy.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, " &
                     "CONVERT(VARCHAR(10), dtEncerramento, 103) as dtEncerramento FROM ICTipo"
            glbSQL = glbSQL & " ORDER BY nrAnoExercicio Desc, nrMesExercicio Desc"
            supConsultaTabela("", vbNullString)

            ' An empty glbItemSelect means nothing was picked, so focus returns to the field and
            ' the mask is left unchanged.
            If glbItemSelect <> "" Then
                mskMesAnoExercicio.Text = Format6(glbItemSelect, "MMYYYY", 0, 0)
            Else
                supVoltaCampo(mskMesAnoExercicio)
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            ' Tabbing out of the field raises the Leave handler, which validates the chosen month.
            modRotinas.SendKeys("{TAB}", False)
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' Validates the typed month against ICTipo and sets up the form for the month's status. Only
    ''' 'F' leads on to the release checkbox and the close button; 'E' and 'A' show a message and
    ''' reset the form.
    ''' </summary>
    Private Sub mskMesAnoExercicio_Leave() Handles mskMesAnoExercicio.Leave

        Dim sdynAux As DAORecordset

        Try

            If Not supValidaCampo(mskMesAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(mskMesAnoExercicio) Then Exit Sub

            glbSQL = "SELECT * FROM ICTipo "
            ' Month and year are both taken from the mask's formatted text read as a date. Only
            ' rows with cdTipoIntegracao = 1 are considered here, the same filter Grava and the
            ' close action use.
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "
            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux) Then Exit Sub

            ' The mask is turned into a yyyymm number and compared with fixed bounds. For example,
            ' 03/2024 becomes 202403, which lies between 175302 and 251201.
            If CDbl(Format6("01/" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskMesAnoExercicio)
                Exit Sub
            End If
            If CDbl(Format6("01/" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskMesAnoExercicio)
                Exit Sub
            End If
            ' Reads the year from the raw text: a 5-character value such as "32024" is read from
            ' position 2, and a 6-character value such as "032024" from position 3, giving "2024"
            ' in both cases.
            If CDbl(If(Len6(mskMesAnoExercicio.Text) = 5, Mid(mskMesAnoExercicio.Text, 2), Mid(mskMesAnoExercicio.Text, 3))) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskMesAnoExercicio)
                Exit Sub
            End If

            If sdynAux.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado!", vbExclamation + vbOKOnly)
                subLimpa_Form()
                Exit Sub
            End If

            If sdynAux("INSITUACAO").Value = "E" Then
                chkLiberaMes.Visible = False
                chkLiberaMes.Value = 0
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = False
                supSMsgBox("Mês do exercício Encerrado.", vbExclamation + vbOKOnly)
                subLimpa_Form()
            ElseIf sdynAux("INSITUACAO").Value = "F" Then
                sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = True
                chkLiberaMes.Visible = True
                mskMesAnoExercicio.Enabled = False
                supVoltaCampo(chkLiberaMes)
            ElseIf sdynAux("INSITUACAO").Value = "A" Then
                chkLiberaMes.Visible = False
                chkLiberaMes.Value = 0
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Encerramento do mês do exercício") = False
                supSMsgBox("Mês do exercício Aberto.", vbExclamation + vbOKOnly)
                subLimpa_Form()
            End If

            ' subLimpa_Form may have reloaded or cleared the mask in the branches above; an empty
            ' mask leaves here without reaching the Close call.
            If mskMesAnoExercicio.Text = "" Then
                Exit Sub
            End If

            sdynAux.Close()

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' Reopens an 'F' month chosen through the release checkbox. It sets the month's ICTipo row
    ''' back to 'A', then deletes that month's ICMovimento rows for tpCalculo 9 and SqHabilitacao 1.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try

            ' ValidaData_Suplementar must accept the month field before anything is written.
            If Not ValidaData_Suplementar(mskMesAnoExercicio, "", True) Then
                Exit Sub
            End If

            glbSQL = "UPDATE ICTipo SET "
            glbSQL = glbSQL & " ICTipo.inSituacao = 'A'"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "

            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                ' If a statement fails, the handler leaves through Exit Try, the form is not reset
                ' and the next statement does not run.
                Exit Try
            End If
            'Remove do mês do exercício
            glbSQL = "DELETE FROM ICMovimento "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND SqHabilitacao = 1"

            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
                Exit Try
            End If

            subLimpa_Form()
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            subLimpa_Form()
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the month close. The checks run in this order: the payroll competence for tpCalculo 9
    ''' must be 'E', the month must exist, it must not already be 'E', the previous month must be
    ''' 'E', and inOpcaoFiltragemFolha must be 'T'. The writes that follow run inside one
    ''' transaction, and any failure jumps to trataerro to roll back.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim sdynAux As DAORecordset
        Dim sdynAux2 As DAORecordset
        Dim sdynAux3 As DAORecordset
        Dim vMesExerc As String = ""
        Dim vAnoExerc As String = ""
        Dim dataMesAnoExercicioAnterior As String = ""
        Dim vMesExercPostAnterior As String = ""
        Dim vAnoExercPostAnterior As String = ""
        Dim dataMesAnoExercicioPostAnterior As String

        On Error GoTo trataerro
        If Not supCampoPreenchido(mskMesAnoExercicio) Then Exit Sub

        glbSQL = "Select * from HabilitacaoCalculo"
        ' The competence date is the first day of the selected month, built as "01/" plus the mask
        ' text and written as a #mm/dd/yyyy# literal.
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskMesAnoExercicio.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = 9"
        glbSQL = glbSQL & "   and inSituacao = 'E'"

        If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            supSMsgBox("A Competência da Folha deve estar Encerrada.", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            subLimpa_Form()
            supVoltaCampo(mskMesAnoExercicio)
            Exit Sub
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT * FROM ICTipo "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "
        If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux) Then Exit Sub

        ' Characters 4 to 7 of the formatted text are the year, so "03/2024" gives 2024.
        If CDbl(Mid(mskMesAnoExercicio.FormattedText, 4, 4)) < 1753 Then
            supSMsgBox("Mês e Ano do Exercício não pode ser menor que 02/1753 (" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation + vbOKOnly)
            supVoltaCampo(mskMesAnoExercicio)
            Exit Sub
        End If

        If CDbl(Mid(mskMesAnoExercicio.FormattedText, 4, 4)) > 2512 Then
            supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(mskMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation + vbOKOnly)
            supVoltaCampo(mskMesAnoExercicio)
            Exit Sub
        End If

        If sdynAux.EOF Then
            supSMsgBox("Mês e Ano do Exercício não cadastrado!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskMesAnoExercicio)
            Exit Sub
        End If

        If sdynAux("INSITUACAO").Value = "E" Then
            chkLiberaMes.Visible = False
            chkLiberaMes.Value = 0
            sbbButtonBar.ButtonEnabled("Grava") = False
            supSMsgBox("Mês do exercício Encerrado.", vbExclamation + vbOKOnly)
            Exit Sub

        End If

        ' Despite its name, this variable holds the month after the selected one. Its ICTipo row,
        ' if there is one, goes into sdynAux2 and decides below whether a copy is needed.
        dataMesAnoExercicioAnterior = DateAdd6("m", 1, mskMesAnoExercicio.FormattedText)
        vMesExerc = Month(CDate(Format6(dataMesAnoExercicioAnterior, "dd/mm/yyyy", 0, 0)))
        vAnoExerc = Year(CDate(Format6(dataMesAnoExercicioAnterior, "dd/mm/yyyy", 0, 0)))

        glbSQL = "SELECT * FROM ICTipo "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & vMesExerc
        glbSQL = glbSQL & " AND nrAnoExercicio = " & vAnoExerc
        glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "

        If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux2) Then
            Exit Sub
        End If

        ' Holds the month before the selected one, loaded into sdynAux3 for the check that the
        ' previous month is closed.
        dataMesAnoExercicioPostAnterior = DateAdd6("m", -1, mskMesAnoExercicio.FormattedText)
        vMesExercPostAnterior = Month(CDate(Format6(dataMesAnoExercicioPostAnterior, "dd/mm/yyyy", 0, 0)))
        vAnoExercPostAnterior = Year(CDate(Format6(dataMesAnoExercicioPostAnterior, "dd/mm/yyyy", 0, 0)))

        glbSQL = "SELECT * FROM ICTipo "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & vMesExercPostAnterior
        glbSQL = glbSQL & " AND nrAnoExercicio = " & vAnoExercPostAnterior
        glbSQL = glbSQL & " AND cdTipoIntegracao = 1 "

        If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma, sdynAux3) Then
            Exit Sub
        End If


        ' If the previous month exists, it must be 'E'. If it does not exist, the close goes ahead
        ' only when no ICTipo row has a closing date yet.
        If Not sdynAux3.EOF Then

            If sdynAux3("INSITUACAO").Value <> "E" Then
                supSMsgBox("Exercício anterior não encerrado.", vbExclamation + vbOKOnly)
                subLimpa_Form()
                Exit Sub
            End If
        Else

            glbSQL = "SELECT COUNT(*) as qtd FROM ICTipo"
            glbSQL = glbSQL & " WHERE dtEncerramento Is Not Null"

            If Not supCreateRecordset(glbSQL, snpFirstRecord, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF AndAlso glbSnapShot("qtd").Value > 0 Then
                supSMsgBox("Exercício anterior não encontrado.", vbExclamation + vbOKOnly)
                subLimpa_Form()
                Exit Sub
            End If

            glbSnapShot.Close()

        End If


        ' The integration must have been generated with the 'T' filtering option; any other value
        ' stops the close before the transaction begins.
        If sdynAux("inOpcaoFiltragemFolha").Value <> "T" Then
            supSMsgBox("Foi identificado que a geração da integração contábil não foi feita para todos os funcionários." & vbNewLine & vbNewLine &
                        "O encerramento do mês do exercício somente é permitido após a geração de todos os funcionários.", vbExclamation + vbOKOnly)
            subLimpa_Form()
            Exit Sub
        End If

        ' Everything from here to supCommitTrans is undone by supRollBack in trataerro when a step
        ' returns False.
        supBeginTrans()

        If Not sdynAux.EOF Then
            If sdynAux("INSITUACAO").Value = "F" Then
                ' The next month is created only when it does not exist yet. If it already exists,
                ' the selected month is simply marked 'E' without copying.
                If sdynAux2.EOF Then
                    SSPAguardeProcessando.Visible = True
                    SSPAguardeProcessando.Caption = "Aguarde... Processando Encerramento"

                    SSPAguardeProcessando.Caption = "Aguarde... Iniciando a cópia do novo Exercício"

                    If Not funCopiaRegistro(Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))), Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))) Then GoTo trataerro
                    ' The pruning runs on the newly copied month, the one after the selected
                    ' month, which is why dataMesAnoExercicioAnterior is used here.
                    If Not funRemoveRegICLotacao(Month(CDate(Format6(dataMesAnoExercicioAnterior, "dd/mm/yyyy", 0, 0))), Year(CDate(Format6(dataMesAnoExercicioAnterior, "dd/mm/yyyy", 0, 0)))) Then GoTo trataerro

                End If
            End If
        End If

        ' The month is marked 'E' only after any copy and pruning have succeeded.
        If Not funEncerraRegistro(Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))), Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))) Then GoTo trataerro

        supSMsgBox("Término do processo de encerramento.", vbExclamation + vbOKOnly)
        supCommitTrans()

' The success path and the error path both end here to hide the progress panel, reset the form and
' close the three recordsets.
TrataSaida:
        SSPAguardeProcessando.Visible = False
        subLimpa_Form()
        mskMesAnoExercicio.SetFocus()
        sdynAux.Close()
        sdynAux2.Close()
        sdynAux3.Close()

        Exit Sub

' Reached by a False result from any step and by runtime errors through On Error GoTo. After the
' rollback it reports the cancellation and falls through to the shared cleanup.
trataerro:
        supRollBack()
        supSMsgBox("Ocorreu um erro durante o encerramento. Rotina cancelada.", vbInformation)
        GoTo TrataSaida

    End Sub
    ''' <summary>
    ''' Drops the temp table named by the caller. A failed drop is not reported back, so the calling
    ''' copy or delete carries on.
    ''' </summary>
    Private Sub subDestroiTabelaTemp(ByVal parNomeTabela As String)

        glbSQL = "Drop Table " & parNomeTabela

        If Not supCreateRecordset(glbSQL,
                              snpNothing,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpAppend, glbPlataforma) Then
            Exit Sub
        End If

    End Sub


End Class
