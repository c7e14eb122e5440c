' Applies a set of schema and data changes to the company database and then stamps the number
' 5130601 through supAtualizaVersao and AtualizaVersaoEmpresa. AtualizaVersao5130601 drives the
' work by calling each step in a fixed order. Most steps probe for a column with AuditaBaseDados,
' add it with ALTER TABLE when it is absent and backfill existing rows, so a rerun skips work
' already done. A failed statement in those steps does not stop them: the SQL text and the current
' Err details are written to locFile, the shared glbRelatorioCancelado flag is set, and execution
' goes on. The VI_ routines reshape existing data instead, two of them inside a transaction that
' is committed only when every statement in it succeeds. All SQL goes through supCreateRecordset,
' which takes the shared glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma settings;
' the code treats a nonzero or True result from it as an error.
Imports GP.Comum
Imports GP.Comum.modComum
Imports VBLibrary
Imports VBLibrary.modDB
Imports VBLibrary.modFile
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlClient
Imports SULibrary.modSUPRINT
Imports GP.Comum.modABERTURA

Module UpdateScripts
    
    ''' <summary>
    ''' Inserts a seven-character segment after the first 34 characters of CDLOTACAO in level 7 and
    ''' deeper rows of ICLotacaoOrganograma, then aligns level 7 codes with their level 8 rows. The
    ''' guard query at the start decides whether the change is still needed.
    ''' </summary>
    Private Sub VI_AtualizaLotacao_IC_195922()
        Dim rsConsisteVI As DAORecordset

        ' A runtime error jumps to the label that shows a message and rolls back. The same label
        ' is also reached by falling through when one of the updates returns nonzero.
        On Error GoTo VI_AtualizaLotacao_IC_195922_Err

        ' A level 7 code exactly 34 characters long shows the segment is not there yet. After the
        ' first update, a 34-character level 7 row with cdaplicacao 0 grows to 34 + 7 = 41
        ' characters, so a later run finds no such row and exits.
        If supCreateRecordset("SELECT TOP 1 CDLOTACAO " & _
        " FROM ICLotacaoOrganograma " & _
        " WHERE LEN(CDLOTACAO) = 34 " & _
        " AND NRNIVEL = 7 ", _
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        adOpenForwardOnly, glbPlataforma, rsConsisteVI) Then
            ' A nonzero result means the probe itself failed. The mouse pointer is restored, and
            ' the routine stops before any transaction is opened.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no unmigrated level 7 row there is nothing to do, and leaving here also bypasses
        ' the error label.
        If rsConsisteVI.EOF Then
            Exit Sub
        End If

        ' The three updates below share this transaction, and supCommitTrans is reached only when
        ' all three return 0.
        supBeginTrans()
        ' For cdaplicacao 0 rows, this splices '0000000' in at position 35. Example: a
        ' 40-character code becomes its first 34 characters, then seven zeros, then its last 6
        ' characters, 47 in total. For a 34-character code, right(..., len - 34) is empty, which
        ' gives 41.
        If supCreateRecordset("update ICLotacaoOrganograma set cdlotacao = " & _
        " cast(substring(CDLOTACAO, 1,34)  +" & _
        " '0000000'" & _
        " +  cast(right(CDLOTACAO, len(CDLOTACAO) - 34) as varchar(50))" & _
        "as varchar(100))" & _
        " Where nrNivel >= 7" & _
        " and LEN(cdlotacao) < 50" & _
        " and cdaplicacao = 0", _
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        adOpenDynamic, glbPlataforma) = 0 Then

            ' Level 8 rows with a positive cdaplicacao get that number, zero-padded to seven
            ' digits, as the inserted segment. Example: cdAplicacao 42 gives Str ' 42', LTrim
            ' '42', then '0000000' + '42' = '000000042', and RIGHT(..., 7) = '0000042'. The
            ' previous update required cdaplicacao = 0, so no row is spliced by both.
            If supCreateRecordset("update ICLotacaoOrganograma set cdlotacao = " & _
        " cast(substring(CDLOTACAO, 1,34)  +" & _
        "  RIGHT(REPLICATE('0', 7) + LTrim (Str(cdAplicacao)), 7) " & _
        "  +  cast(right(CDLOTACAO, len(CDLOTACAO) - 34) as varchar(50))" & _
        "as varchar(100))" & _
        " Where nrNivel = 8 " & _
        " and LEN(cdlotacao) < 50" & _
        " and cdaplicacao > 0", _
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        adOpenDynamic, glbPlataforma) = 0 Then

                ' Sets a level 7 row to the first 41 characters (34 + 7) of a level 8 row with the
                ' same year, month and organograma and the same first 34 characters. nrNivel = 7
                ' sits in the join condition and the WHERE tests ICL2.cdAplicacao = 0. So any row
                ' without such a level 8 partner has NULL ICL2 columns and stays unchanged, even
                ' though the join is a left join.
                If supCreateRecordset("update ICLotacaoOrganograma set cdlotacao = " & _
                " left(icl2.cdLotacao , 34 + 7 )" & _
                " From ICLotacaoOrganograma" & _
                "  left join  ICLotacaoOrganograma icl2" & _
                " ON (ICL2.nrAnoExercicio = ICLotacaoOrganograma.nrAnoExercicio" & _
                " AND ICL2.nrMesExercicio = ICLotacaoOrganograma.nrMesExercicio" & _
                " AND ICL2.cdOrganograma = ICLotacaoOrganograma.cdOrganograma" & _
                " and ICL2.nrNivel =  8 " & _
                " AND left(ICLotacaoOrganograma.CDLOTACAO,34) = LEFT(icl2.CDLOTACAO, 34 )" & _
                " and ICLotacaoOrganograma.nrNivel = 7 )" & _
                " Where ICLotacaoOrganograma.nrNivel >= 7" & _
                " and ICL2.cdAplicacao = 0", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                adOpenDynamic, glbPlataforma) = 0 Then
            
                    supCommitTrans()

                    Exit Sub
                End If
            End If
        End If

' Reached by a runtime error, or by falling through when any update returned nonzero. The
' successful path leaves earlier through Exit Sub.
VI_AtualizaLotacao_IC_195922_Err:

        supSMsgBox("Ocorreu erro na versão intermediária (VI_AtualizaLotacao_IC_195922).", _
          vbInformation)
        ' Undoes whichever of the updates already ran inside the transaction.
        supRollback()

    End Sub

    ''' <summary>
    ''' Fills HistoricoSalarial.cdindicadorsalariofaixa from SALARIOFAIXA for rows that have a
    ''' quotation value but no indicator yet. The routine has no handler and ignores the result, so
    ''' any exception raised here reaches the handler in AtualizaVersao5130601.
    ''' </summary>
    Private Sub VI_AtualizaIndicadorEconomico_HistoricoSalarial_199829()

        ' The correlated subquery matches the faixa by estrutura, grupo and sequência. A row with
        ' no match receives NULL. The subquery must return at most one row for each
        ' HistoricoSalarial row, or the statement fails.
        supCreateRecordset(" Update HistoricoSalarial " & _
                           "  SET    cdindicadorsalariofaixa = (select sf.cdIndicadorEconomico" & _
                           "  FROM SALARIOFAIXA  SF" & _
                           "  WHERE SF.cdEstruturaSalarial = HistoricoSalarial.cdEstruturaSalarial" & _
                           "  AND SF.cdGrupoFaixaSalarial   = HistoricoSalarial.cdGrupoFaixaSalarial" & _
                           "  AND SF.nrSequenciaFaixa = HistoricoSalarial.nrSequenciaFaixa" & _
                           "  AND HistoricoSalarial.cdindicadorsalariofaixa = 0" & _
                           "  AND HistoricoSalarial.vlcotacaoindicadorfaixa > 0 )" & _
                           "  WHERE cdindicadorsalariofaixa = 0" & _
                           "  AND vlCotacaoindicadorfaixa > 0", _
                            adExecuteNoRecords, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            adOpenDynamic, _
                            glbPlataforma)

    End Sub
    ''' <summary>
    ''' Drops cdVinculoEmpregaticio and cdDespesa from ICEvento, but only when the
    ''' AuditaBaseDados_AuditaDB check on ICEvento.cdReferencia returns True. The ALTER result is
    ''' ignored, so a drop that fails, for example because the columns are already gone, is neither
    ''' logged nor flagged.
    ''' </summary>
    Private Sub VI_Atualiza_ICEvento_173232()

        If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "ICEvento", "cdReferencia", "", 0) Then


            supCreateRecordset("ALTER TABLE ICEvento DROP COLUMN cdVinculoEmpregaticio, cdDespesa", _
                                      640, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      ADO_OPEN_DYNAMIC, _
                                      glbPlataforma)
        End If

    End Sub
    


    ''' <summary>
    ''' Adds NR_DIASFERVENCSEMREMUNERACAO and NR_DIASFERPROPSEMREMUNERACAO to HistoricoRescisao as
    ''' FLOAT columns and sets them to 0 on existing rows. Each column is checked on its own, so a
    ''' rerun adds only whichever column is still missing.
    ''' </summary>
    Public Sub AtualizaHistoricoRescisao()
        ' The code treats a True result from AuditaBaseDados as meaning the column already exists.
        ' Only a missing column is added and backfilled.
        If Not AuditaBaseDados("GP", "HistoricoRescisao", "NR_DIASFERVENCSEMREMUNERACAO", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoRescisao ADD NR_DIASFERVENCSEMREMUNERACAO FLOAT"
            ' A True result is a failure. The statement text and the Err number and message go to
            ' locFile and glbRelatorioCancelado is set, but the routine still goes on to the next
            ' statement.
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' Existing rows get NULL in a column added without a default, so they are set to 0
            ' here. If the ADD failed, this UPDATE fails as well and is logged separately.
            glbSQL = "UPDATE HistoricoRescisao SET NR_DIASFERVENCSEMREMUNERACAO = 0"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If


        End If

        If Not AuditaBaseDados("GP", "HistoricoRescisao", "NR_DIASFERPROPSEMREMUNERACAO", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoRescisao ADD NR_DIASFERPROPSEMREMUNERACAO FLOAT"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            glbSQL = "UPDATE HistoricoRescisao SET NR_DIASFERPROPSEMREMUNERACAO = 0"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If


        Exit Sub

    End Sub
    ''' <summary>
    ''' Adds the smallint IN_PAGAADIANTAMENTOLIQUIDO to PeriodoConcessao and sets it to 0 on
    ''' existing rows. It uses the same check, log and flag pattern as AtualizaHistoricoRescisao.
    ''' </summary>
    Public Sub AtualizaPeriodoConcessao()
        If Not AuditaBaseDados("GP", "PeriodoConcessao", "IN_PAGAADIANTAMENTOLIQUIDO", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD IN_PAGAADIANTAMENTOLIQUIDO smallint"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            glbSQL = "UPDATE PeriodoConcessao SET IN_PAGAADIANTAMENTOLIQUIDO = 0"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If


        Exit Sub

    End Sub
        ''' <summary>
        ''' Runs every step in order, then stamps 5130601. Steps that log through locFile do not
        ''' stop the sequence, so the stamp calls are made even when glbRelatorioCancelado was set.
        ''' Only an exception reaching L_Erro, or a False from either stamp call, keeps Exit Sub
        ''' from being reached.
        ''' </summary>
        Public Sub AtualizaVersao5130601()
        ' An exception from a called step without a handler of its own, such as
        ' VI_AtualizaIndicadorEconomico_HistoricoSalarial_199829, lands here. It skips the
        ' remaining steps and both stamp calls.
        On Error GoTo L_Erro

        UpdateInstalacaoFerias()
        AtualizaPeriodoConcessao()
        AtualizaHistoricoRescisao()
        ' This step catches its own exceptions and shows them, so a failure in it does not stop
        ' the VI_ steps below.
        AtualizaParametrosRelatorioRPPS()

        ' Has its own On Error handler that reports and rolls back, so the steps after it still
        ' run when it fails.
        VI_AtualizaLotacao_IC_195922()        
        VI_AtualizaIndicadorEconomico_HistoricoSalarial_199829()
        VI_Atualiza_ICEvento_173232()
        VI_Atualiza_IndicadorFuncionalSequencia_203836()


        ' Both stamp calls must return True for a normal exit. A False from either falls through
        ' to L_Erro, which shows the translated Err.
        If supAtualizaVersao(5130601, 5130601) Then
            If AtualizaVersaoEmpresa(5130601, 5130601) Then
                Exit Sub
            End If
        End If

L_Erro:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub

    ''' <summary>
    ''' Adds up to five columns to InstalacaoFerias when they are absent. Two smallint day counts
    ''' are backfilled with 15 and the smallint IN_PAGAADIANTAMENTOLIQUIDO with 0. The two DATETIME
    ''' columns get no backfill, so existing rows hold NULL in them.
    ''' </summary>
    Public Sub UpdateInstalacaoFerias()


        If Not AuditaBaseDados("GP", "InstalacaoFerias", "NR_DIASMESCELETISTA", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoFerias ADD NR_DIASMESCELETISTA smallint"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' Existing rows get 15 for this day count, and NR_DIASMESESTATUTARIO below receives
            ' the same value.
            glbSQL = "UPDATE InstalacaoFerias SET NR_DIASMESCELETISTA = 15"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If


        If Not AuditaBaseDados("GP", "InstalacaoFerias", "NR_DIASMESESTATUTARIO", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoFerias ADD NR_DIASMESESTATUTARIO smallint"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            glbSQL = "UPDATE InstalacaoFerias SET NR_DIASMESESTATUTARIO = 15"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If


        If Not AuditaBaseDados("GP", "InstalacaoFerias", "IN_PAGAADIANTAMENTOLIQUIDO", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoFerias ADD IN_PAGAADIANTAMENTOLIQUIDO  smallint"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            glbSQL = "UPDATE InstalacaoFerias SET IN_PAGAADIANTAMENTOLIQUIDO  = 0"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "InstalacaoFerias", "DT_ATEAFASTAMENTOCOLETIVA", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoFerias ADD DT_ATEAFASTAMENTOCOLETIVA  DATETIME"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "InstalacaoFerias", "DT_FECHAMENTO", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoFerias ADD DT_FECHAMENTO  DATETIME"
            If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

    End Sub
    
    ''' <summary>
    ''' Gives the three RPPS verba parameter tables a cdFundoPrevidencia key and adds two columns to
    ''' ParamVerbasBaseRelatorioRPPS. When the key column was new, it assigns a fund to existing
    ''' rows. Finally it drops the seven columns listed in Campos from ParamVerbasBaseRelatorioRPPS.
    ''' Failed statements are logged to locFile and set glbRelatorioCancelado; exceptions are caught
    ''' and shown in a message box.
    ''' </summary>
    Private Sub AtualizaParametrosRelatorioRPPS()

        Try

            Dim mcdFundoPrevidencia As Short
            Dim rs As DAORecordset
            ' Index 0 of Tabelas and Campos is never used. Every loop runs from 1 to UBound6, that
            ' is 1 to 3 for the tables and 1 to 7 for the columns.
            Dim Tabelas(3) As String
            Dim Campos(7) As String
            Dim intTab As Byte
            Dim bolIncluiu As Boolean

            Tabelas(1) = "ParamVerbasBaseRelatorioRPPS"
            Tabelas(2) = "ParamVerbasDescontosLegaisRPPS"
            Tabelas(3) = "ParamVerbasSalarioMaternidadeRPPS"

            Campos(1) = "nrverbabasefolha"
            Campos(2) = "nrverbabasedecimo"
            Campos(3) = "nrverbabaseferias"
            Campos(4) = "nrverbadescontofolha"
            Campos(5) = "nrVerbaDescontoDecimo"
            Campos(6) = "nrVerbaDescontoFerias"
            Campos(7) = "nrVerbaContribuicaoEmpresaNormal"

            For intTab = 1 To VB6ArrayMethods.UBound6(Tabelas, 1)

                ' Only a table that lacks cdFundoPrevidencia is converted. The steps add the
                ' column, fill it with 0, make it NOT NULL and then build the primary key. The
                ' order matters: NOT NULL cannot be applied while rows hold NULL, and a primary
                ' key column must be NOT NULL.
                If Not AuditaBaseDados("GP", Tabelas(intTab), "cdFundoPrevidencia", " ", 0) Then
                    ' One flag covers all three tables. Adding the column to any one of them
                    ' triggers the fund assignment or truncation on all three below.
                    bolIncluiu = True
                    glbSQL = "ALTER TABLE " & Tabelas(intTab) & " ADD cdFundoPrevidencia smallint "

                    If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                    End If

                    glbSQL = "UPDATE " & Tabelas(intTab) & " SET cdFundoPrevidencia = 0"

                    If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                    End If

                    glbSQL = "ALTER TABLE " & Tabelas(intTab)
                    glbSQL = glbSQL & " ALTER COLUMN cdFundoPrevidencia smallint NOT NULL "

                    If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                    End If

                    ' Tables 2 and 3 get a composite key that includes cdVerba, so
                    ' supTrataDependenciaTabela is called on cdVerba, with the argument 2, before
                    ' the key is built. Table 1 is keyed on cdFundoPrevidencia alone.
                    If intTab > 1 Then
                        supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, Tabelas(intTab), "cdVerba", 2)
                    End If

                    ' For intTab = 2 this builds 'ALTER TABLE ParamVerbasDescontosLegaisRPPS ADD
                    ' CONSTRAINT PK_ParamVerbasDescontosLegaisRPPS PRIMARY KEY
                    ' (cdFundoPrevidencia, cdVerba) '. For intTab = 1 the text is the same but
                    ' without ', cdVerba'.
                    glbSQL = "ALTER TABLE " & Tabelas(intTab) & " " & "ADD CONSTRAINT PK_" & Tabelas(intTab) & " " & "PRIMARY KEY (cdFundoPrevidencia"

                    If intTab > 1 Then
                        glbSQL = glbSQL & ", cdVerba"
                    End If

                    glbSQL = glbSQL & ") "

                    If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                                          glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                    End If

                End If

            Next

            ' Two more smallint columns on ParamVerbasBaseRelatorioRPPS. Each is added and zeroed
            ' only if absent, independently of bolIncluiu.
            If Not AuditaBaseDados("GP", "ParamVerbasBaseRelatorioRPPS", "cdVerbaPassivoAtuFolFer", " ", 0) Then
                glbSQL = "ALTER TABLE ParamVerbasBaseRelatorioRPPS ADD cdVerbaPassivoAtuFolFer smallint "

                If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                End If

                glbSQL = "UPDATE ParamVerbasBaseRelatorioRPPS SET cdVerbaPassivoAtuFolFer = 0"

                If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                End If
            End If

            If Not AuditaBaseDados("GP", "ParamVerbasBaseRelatorioRPPS", "cdVerbaPassivoAtu13Slr", " ", 0) Then
                glbSQL = "ALTER TABLE ParamVerbasBaseRelatorioRPPS ADD cdVerbaPassivoAtu13Slr smallint "

                If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                End If

                glbSQL = "UPDATE ParamVerbasBaseRelatorioRPPS SET cdVerbaPassivoAtu13Slr = 0"

                If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                End If
            End If

            ' Runs only in the pass that added cdFundoPrevidencia to at least one table, so later
            ' runs leave existing fund assignments alone.
            If bolIncluiu Then
                ' Prefers the lowest cdFundoPrevidencia whose cdTipoPlano is 1. If there is none,
                ' the lowest fund of any type is taken in the fallback query.
                glbSQL = "SELECT TOP 1 cdFundoPrevidencia FROM TIPOFUNDOPREVIDENCIA WHERE cdTipoPlano = 1 ORDER BY cdFundoPrevidencia"

                ' A failed lookup leaves the whole routine, which skips both the fund assignment
                ' and the column drops at the end.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    adOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

                If Not rs.EOF Then
                    mcdFundoPrevidencia = rs("cdFundoPrevidencia").Value
                    rs.Close()
                Else
                    rs.Close()
                    glbSQL = "SELECT TOP 1 cdFundoPrevidencia FROM TIPOFUNDOPREVIDENCIA ORDER BY cdFundoPrevidencia"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        adOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

                    If Not rs.EOF Then
                        mcdFundoPrevidencia = rs("cdFundoPrevidencia").Value
                    End If
                    rs.Close()
                End If

                ' mcdFundoPrevidencia stays 0 when neither query returns a row, because a Short
                ' starts at 0. Otherwise every row of all three tables is set to the chosen fund.
                If mcdFundoPrevidencia > 0 Then
                    For intTab = 1 To VB6ArrayMethods.UBound6(Tabelas, 1)

                        glbSQL = "UPDATE " & Tabelas(intTab)
                        glbSQL = glbSQL & " Set cdfundoprevidencia = " & mcdFundoPrevidencia

                        If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                            glbRelatorioCancelado = True
                        End If

                    Next
                Else
                    ' With no fund to assign, all three tables are emptied rather than left with
                    ' rows whose cdFundoPrevidencia is 0.
                    For intTab = 1 To VB6ArrayMethods.UBound6(Tabelas, 1)

                        glbSQL = "TRUNCATE TABLE " & Tabelas(intTab)

                        If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                            glbRelatorioCancelado = True
                        End If

                    Next
                End If
            End If

            ' Drops each column listed in Campos if it is still present. Columns already gone are
            ' skipped, so a rerun does nothing here.
            For intTab = 1 To VB6ArrayMethods.UBound6(Campos, 1)

                If AuditaBaseDados("GP", "ParamVerbasBaseRelatorioRPPS", Campos(intTab), " ", 0) Then
                    'colocar para excluir o campo
                    glbSQL = "ALTER TABLE paramverbasbaserelatoriorpps DROP COLUMN " & Campos(intTab)

                    If supCreateRecordset(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                    End If

                End If

            Next

        Catch ex As System.Exception
            ' Shows the translated Err instead of ex and does not rethrow, so
            ' AtualizaVersao5130601 carries on with its next step.
            VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub



    ''' <summary>
    ''' Rebuilds the indicator 1002 entries of IndicadorFuncionalSequencia as a fixed list of 16
    ''' rows, sequences 1 to 15 and 99. This happens only when some entries exist but fewer than 16.
    ''' Each statement runs only if the previous one returned False. supCommitTrans is reached only
    ''' after the delete and all 16 inserts succeed.
    ''' </summary>
    Private Sub VI_Atualiza_IndicadorFuncionalSequencia_203836()
        Dim rsConsisteVI As DAORecordset

        ' Reads the existing rows for indicator 1002. A failed query restores the mouse pointer
        ' and exits.
        If supCreateRecordset("SELECT nrSequencia " & _
        " FROM IndicadorFuncionalSequencia " & _
        " WHERE cdIndicador = 1002  " _
        , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        adOpenForwardOnly, glbPlataforma, rsConsisteVI) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An empty result is left as it is, because the list is rebuilt only when rows for 1002
        ' already exist. A count of 16 or more, the size of the full list, also skips the rebuild.
        If Not rsConsisteVI.EOF Then
            If rsConsisteVI.RecordCount < 16 Then

                Call supBeginTrans()

                ' All current 1002 rows are removed first, so the inserts below start from an
                ' empty set for this indicator.
                glbSQL = "DELETE IndicadorFuncionalSequencia WHERE cdIndicador = 1002 "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    adOpenDynamic, glbPlataforma) Then

                    glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                    glbSQL = glbSQL & " values ('1002','1','Em Exercício')"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        adOpenDynamic, glbPlataforma) Then

                        glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                        glbSQL = glbSQL & " values ('1002','2','Exonerado')"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            adOpenDynamic, glbPlataforma) Then

                            glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                            glbSQL = glbSQL & " values ('1002','3','Licenciado(a) com Remuneração')"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                adOpenDynamic, glbPlataforma) Then

                                glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                glbSQL = glbSQL & " values ('1002','4','Licenciado(a) sem Remuneração')"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    adOpenDynamic, glbPlataforma) Then

                                    glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                    glbSQL = glbSQL & " values ('1002','5','Cedido(a) com Ônus')"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        adOpenDynamic, glbPlataforma) Then

                                        glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                        glbSQL = glbSQL & " values ('1002','6','Cedido(a) sem Ônus')"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                            adOpenDynamic, glbPlataforma) Then

                                            glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                            glbSQL = glbSQL & " values ('1002','7','Requisitado(a) com Ônus')"

                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                adOpenDynamic, glbPlataforma) Then

                                                glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                glbSQL = glbSQL & " values ('1002','8','Requisitado(a) sem Ônus')"

                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                    adOpenDynamic, glbPlataforma) Then

                                                    glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                    glbSQL = glbSQL & " values ('1002','9','Demitido(a)')"

                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                        adOpenDynamic, glbPlataforma) Then


                                                        glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                        glbSQL = glbSQL & " values ('1002','10','Em Disponibilidade')"

                                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                            adOpenDynamic, glbPlataforma) Then

                                                            ' Sequences 11 to 13 use a different form: the
                                                            ' numbers are unquoted, and the description is
                                                            ' passed through supDuplicaAspas and enclosed in
                                                            ' double quotes.
                                                            glbSQL = "INSERT INTO IndicadorFuncionalSequencia (cdIndicador, nrSequencia , dsSequencia "
                                                            glbSQL = glbSQL & ") VALUES (1002, 11,""" & supDuplicaAspas("Falecido") & """"
                                                            glbSQL = glbSQL & ")"

                                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                adOpenDynamic, glbPlataforma) Then


                                                                glbSQL = "INSERT INTO IndicadorFuncionalSequencia (cdIndicador, nrSequencia , dsSequencia "
                                                                glbSQL = glbSQL & ") VALUES (1002, 12,""" & supDuplicaAspas("Aposentado(a)") & """"
                                                                glbSQL = glbSQL & ")"

                                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                    adOpenDynamic, glbPlataforma) Then

                                                                    glbSQL = "INSERT INTO IndicadorFuncionalSequencia (cdIndicador, nrSequencia , dsSequencia "
                                                                    glbSQL = glbSQL & ") VALUES (1002, 13,""" & supDuplicaAspas("Recluso") & """"
                                                                    glbSQL = glbSQL & ")"

                                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                        adOpenDynamic, glbPlataforma) Then

                                                                        glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                                        glbSQL = glbSQL & " values ('1002','14','Reforma – Militar')"

                                                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                            adOpenDynamic, glbPlataforma) Then

                                                                            glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                                            glbSQL = glbSQL & " values ('1002','15','Reserva – Militar')"

                                                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                                adOpenDynamic, glbPlataforma) Then

                                                                                ' Sequence 99 follows 15, which makes 16 rows in all
                                                                                ' and matches the RecordCount < 16 test above.
                                                                                glbSQL = " INSERT INTO IndicadorFuncionalSequencia  (cdIndicador,nrSequencia,dsSequencia)"
                                                                                glbSQL = glbSQL & " values ('1002','99','Outros')"

                                                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                                    adOpenDynamic, glbPlataforma) Then

                                                                                    Call supCommitTrans()

                                                                                    Exit Sub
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
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    
    
End Module
