' Applies database version 5190105 of the payroll system inside one transaction.
' AtualizaVersao5190105 starts it, clears the eSocial production start dates when no production
' environment is set, and removes repeated salary history rows. It then records the new version
' numbers and commits only if both version updates succeed. Any failure goes through subTrataErro,
' which logs the failing glbSQL and the error to locFile and raises a new error, so control jumps
' to the caller's handler, where the transaction is rolled back and glbRelatorioCancelado is set.
' The salary history cleanup copies each row it deletes into HistoricoSalarialBKP and sets
' InstalacaoGeral.inControleVersaoInterm to 3, so later runs skip it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Module VersionUpdate
    Dim locID As Integer
    ''' <summary>
    ''' Entry point for this version step. Commits only when every step succeeds and both version
    ''' records are written; every other path ends in the rollback under TrataErro.
    ''' </summary>
    Public Sub AtualizaVersao5190105()
        ' The reference date is read before the error handler is installed; no transaction has
        ' begun yet, so a failure here has nothing to roll back.
        glbDtRef = LeDataReferencia()
        On Error GoTo TrataErro

        ' Both cleanup steps below run inside this transaction. Errors they raise through
        ' subTrataErro land on TrataErro, so their changes are undone together with the version
        ' update.
        supBeginTrans()
        LimpaDataObrigatoriedadesAmbienteProducaoESocial()
        VI_AcertoHistoricoSalarialDuplicado()

        ' The version is written first to the general database and then to the company database.
        ' If either call returns False, execution falls through to TrataErro instead of
        ' committing.
        If supAtualizaVersao(5190105, 5190105) Then
            If AtualizaVersaoEmpresa(5190105, 5190105) Then
                supCommitTrans()
                Exit Sub
            End If
        End If
' Reached by a raised error or by a False from either version update. Both cases roll back the
' whole step.
TrataErro:
        supRollback()

        ' Set on every path that reaches the rollback, so the caller can tell the update was
        ' cancelled.
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Shared failure handler. Writes the SQL text in glbSQL and the current Err number and
    ''' description to locFile, then raises a new error. The Exit Sub lines that follow its calls
    ''' are therefore only reached if the raise does not propagate.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

        ' -2147221504 is the value of vbObjectError. Raising it carries glbMensagemErroODBC to the
        ' nearest handler: the Catch in VI_AcertoHistoricoSalarialDuplicado, or the On Error
        ' handler in AtualizaVersao5190105.
        Call Err.Raise(-2147221504, "", glbMensagemErroODBC)
    End Sub

    ''' <summary>
    ''' Blanks the three eSocial production start dates only when no eSocial_Parametros row has
    ''' inAmbiente = 1. If the count query itself fails, nothing is changed and no error is raised
    ''' here.
    ''' </summary>
    Private Sub LimpaDataObrigatoriedadesAmbienteProducaoESocial()

        If supConsultaSql("select count(*) qtde from eSocial_Parametros WHERE inAmbiente = 1", 0, glbDataBaseODBC, snpWork) Then
            ' A count of zero means no parameter row is flagged with environment 1. Any non-zero
            ' count leaves the stored dates untouched.
            If snpWork("qtde").Value = 0 Then
                ' Each key is blanked in a separate statement, and the first failure stops the
                ' rest. For example, if the Periodicos update fails, the Tabelas key is not
                ' reached.
                glbSQL = " update eSocial_Parametros_Extrator set valor = ''   WHERE Chave = 'DataInicioNaoPeriodicos_Producao'"
                If Not supExecutaSql(glbSQL, 512, glbDataBaseODBC) Then
                    subTrataErro()
                    Exit Sub
                End If

                glbSQL = "update eSocial_Parametros_Extrator set valor = ''   WHERE Chave = 'DataInicioPeriodicos_Producao'"
                If Not supExecutaSql(glbSQL, 512, glbDataBaseODBC) Then
                    subTrataErro()
                    Exit Sub
                End If

                glbSQL = "update eSocial_Parametros_Extrator set valor = ''   WHERE Chave = 'DataInicioTabelas_Producao'"
                If Not supExecutaSql(glbSQL, 512, glbDataBaseODBC) Then
                    ' This is the last update, so no Exit Sub is needed after the error call.
                    subTrataErro()
                End If
            End If
        End If
    End Sub 'LimpaDataObrigatoriedadesAmbienteProducaoESocial

    ''' <summary>
    ''' Removes consecutive repeated rows from HistoricoSalarial, per matrícula and contract, after
    ''' copying them into HistoricoSalarialBKP. Guarded by inControleVersaoInterm so the work is
    ''' done at most once per company database.
    ''' </summary>
    Public Sub VI_AcertoHistoricoSalarialDuplicado()

        Dim snp As DAORecordset
        Dim snp2 As DAORecordset

        Const ORIGEM_SL As Short = 0

        ' These locals hold the column values of the previous row read from snp2. Each new row is
        ' compared against them.
        Dim NV As Short
        Dim MT As Integer
        Dim SQ As Short
        Dim CG As Short
        Dim FC As String = ""
        Dim ID As Short = Nothing
        Dim MV As Short = Nothing

        Dim MP As Short = Nothing

        Dim TP As String = "" ' Tipo de Pagamento

        Dim vlsFX As Double = Nothing
        Dim vlSal As Double = Nothing

        Dim dtFimVal As String = Nothing

        Dim dtIniVal As String = Nothing
        Dim DtVal As String = Nothing
        Dim DtFimVa As String = Nothing
        Dim ISF As Short = Nothing
        Dim ISX As Short = Nothing
        Dim CIF As Double = Nothing
        Dim CIX As Double = Nothing
        Dim CES As Short = Nothing
        Dim CGF As Short = Nothing
        Dim nrHrs As Short = Nothing
        Dim SqFx As Short = Nothing
        Dim Insist As String = ""

        ' Any exception, including the one raised by subTrataErro inside this block, reaches the
        ' Catch below, which logs and raises again to the caller.
        Try
            ' If this query fails, the error is raised before any transaction is opened by this
            ' method.
            glbSQL = "Select inControleVersaoInterm from InstalacaoGeral"
            If Not supConsultaSql(glbSQL, 0, glbDatabaseEmpresaODBC, snp) Then
                subTrataErro()
                Exit Sub
            End If

            ' Value 3 is written at the end of a completed run, so a second call closes the
            ' recordset and returns without starting a transaction.
            If snp("inControleVersaoInterm").Value = 3 Then
                snp.Close()
                Exit Sub
            End If

            'BEGIN TRANSACTION para que se tenha garantia de que caso seja
            'encontrado um erro arquivado o status depois que as transacoes
            'ocorridas nao sejam mais aceitas
            supBeginTrans()


            ' When AuditaBaseDados_AuditaDB returns False for HistoricoSalarialBKP, the backup
            ' table is created by SELECT INTO with the same columns as HISTORICOSALARIAL. The
            ' cdMatricula = -1 filter copies only rows with that matrícula, so the new table is
            ' normally empty.
            If Not AuditaBaseDados_AuditaDB("GP", "HistoricoSalarialBKP", " ", " ", 0) Then
                glbSQL = "Select  "
                glbSQL &= " nrNivelCargo "
                glbSQL &= ", CdMatricula "
                glbSQL &= ", SqContrato "
                glbSQL &= ", CdCargo "
                glbSQL &= ", cdFuncaoCargo "
                glbSQL &= ", DtHistorico "
                glbSQL &= ", inSimulado "
                glbSQL &= ", CdMotivo "
                glbSQL &= ", inMovtoFuncao "
                glbSQL &= ", TpPagamento "
                glbSQL &= ", VlSalarioFaixa "
                glbSQL &= ", VlSalario "
                glbSQL &= ", dtFinalValidadeSalario "
                glbSQL &= ", dtInicioValidadeSalario "
                glbSQL &= ", dtValidade "
                glbSQL &= ", dtFinalValidade "
                glbSQL &= ", cdIndicadorSalarioFixo "
                glbSQL &= ", cdIndicadorSalarioFaixa "
                glbSQL &= ", vlCotacaoIndicadorFixo "
                glbSQL &= ", vlCotacaoIndicadorFaixa "
                glbSQL &= ", cdEstruturaSalarial "
                glbSQL &= ", cdGrupoFaixaSalarial "
                glbSQL &= ", dtGravacao "
                glbSQL &= ", nrHorasSalarioFaixa "
                glbSQL &= ", nrSequenciaFaixa "
                glbSQL &= ", InSistema "
                glbSQL &= ", DtGeracao "
                glbSQL &= " into HistoricoSalarialBKP from HISTORICOSALARIAL where cdMatricula = -1"
                If Not supExecutaSql(glbSQL, ORIGEM_SL, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Sub
                End If
            End If

            ' Finds groups of history rows that agree on every column except DtHistorico,
            ' dtGravacao and DtGeracao. Each result row stands for one duplicated group and
            ' supplies only its matrícula and contract to the loop below.
            glbSQL = "SELECT [nrNivelCargo]"
            glbSQL &= "      ,[CdMatricula]"
            glbSQL &= "      ,[SqContrato]"
            glbSQL &= "      ,[CdCargo]"
            glbSQL &= "      ,[cdFuncaoCargo]"
            glbSQL &= "      ,[inSimulado]"
            glbSQL &= "      ,[CdMotivo]"
            glbSQL &= "      ,[inMovtoFuncao]"
            glbSQL &= "      ,[TpPagamento]"
            glbSQL &= "      ,[VlSalarioFaixa]"
            glbSQL &= "      ,[VlSalario]"
            ' coalesce turns NULL dates into an empty string, so rows with no date compare equal
            ' in the correlated subquery.
            glbSQL &= "      ,coalesce(dtFinalValidadeSalario, null,'')"
            glbSQL &= "      ,coalesce(dtInicioValidadeSalario ,null,'')"
            glbSQL &= "      ,coalesce(dtValidade,null,'')              "
            glbSQL &= "      ,coalesce(dtFinalValidade,null,'')         "
            glbSQL &= "      ,[cdIndicadorSalarioFixo]"
            glbSQL &= "      ,[cdIndicadorSalarioFaixa]"
            glbSQL &= "      ,[vlCotacaoIndicadorFixo]"
            glbSQL &= "      ,[vlCotacaoIndicadorFaixa]"
            glbSQL &= "      ,[cdEstruturaSalarial]"
            glbSQL &= "      ,[cdGrupoFaixaSalarial]"
            glbSQL &= "      ,[nrHorasSalarioFaixa]"
            glbSQL &= "      ,[nrSequenciaFaixa]"
            glbSQL &= "      ,[InSistema]"
            ' DataGravacao is the earliest dtGravacao in the group. The loop below does not read
            ' it; it finds the rows to keep by ordering on dtGravacao instead.
            glbSQL &= "      ,(Select min(HS1.dtGravacao) from HISTORICOSALARIAL HS1"
            glbSQL &= "   where "
            glbSQL &= "           HS1.nrNivelCargo                =HS0.nrNivelCargo "
            glbSQL &= "      and  HS1.CdMatricula                   = HS0.CdMatricula "
            glbSQL &= "      and  HS1.SqContrato                    = HS0.SqContrato "
            glbSQL &= "      and  HS1.CdCargo                       = HS0.CdCargo "
            glbSQL &= "      and  HS1.cdFuncaoCargo                 = HS0.cdFuncaoCargo "
            glbSQL &= "      and  HS1.inSimulado                    = HS0.inSimulado "
            glbSQL &= "      and  HS1.CdMotivo                      = HS0.CdMotivo "
            glbSQL &= "      and  HS1.inMovtoFuncao                 = HS0.inMovtoFuncao "
            glbSQL &= "      and  HS1.TpPagamento                   = HS0.TpPagamento "
            glbSQL &= "      and  HS1.VlSalarioFaixa                = HS0.VlSalarioFaixa "
            glbSQL &= "      and  HS1.VlSalario                     = HS0.VlSalario "
            glbSQL &= "      and  coalesce(HS1.dtFinalValidadeSalario, null,'')        = coalesce(HS0.dtFinalValidadeSalario ,null,'')"
            glbSQL &= "      and  coalesce(HS1.dtInicioValidadeSalario ,null,'')      = coalesce(HS0.dtInicioValidadeSalario,null,'')"
            glbSQL &= "      and  coalesce(HS1.dtValidade,null,'')                    = coalesce(HS0.dtValidade ,null,'')"
            glbSQL &= "      and  coalesce(HS1.dtFinalValidade,null,'')               = coalesce(HS0.dtFinalValidade ,null,'')"
            glbSQL &= "      and  HS1.cdIndicadorSalarioFixo        = HS0.cdIndicadorSalarioFixo "
            glbSQL &= "      and  HS1.cdIndicadorSalarioFaixa       = HS0.cdIndicadorSalarioFaixa"
            glbSQL &= "      and  HS1.vlCotacaoIndicadorFixo        = HS0.vlCotacaoIndicadorFixo "
            glbSQL &= "      and  HS1.vlCotacaoIndicadorFaixa       = HS0.vlCotacaoIndicadorFaixa"
            glbSQL &= "      and  HS1.cdEstruturaSalarial           = HS0.cdEstruturaSalarial "
            glbSQL &= "      and  HS1.cdGrupoFaixaSalarial          = HS0.cdGrupoFaixaSalarial "
            glbSQL &= "      and  HS1.nrHorasSalarioFaixa           = HS0.nrHorasSalarioFaixa "
            glbSQL &= "      and  HS1.nrSequenciaFaixa              = HS0.nrSequenciaFaixa "
            glbSQL &= "      and  HS1.InSistema                     = HS0.InSistema  "
            glbSQL &= "   )   as DataGravacao"
            glbSQL &= "  FROM [dbo].[HISTORICOSALARIAL] HS0"
            glbSQL &= "  group by"
            glbSQL &= "       [nrNivelCargo]"
            glbSQL &= "      ,[CdMatricula]"
            glbSQL &= "      ,[SqContrato]"
            glbSQL &= "      ,[CdCargo]"
            glbSQL &= "      ,[cdFuncaoCargo]"
            glbSQL &= "      ,[inSimulado]"
            glbSQL &= "      ,[CdMotivo]"
            glbSQL &= "      ,[inMovtoFuncao]"
            glbSQL &= "      ,[TpPagamento]"
            glbSQL &= "      ,[VlSalarioFaixa]"
            glbSQL &= "      ,[VlSalario]"
            glbSQL &= "      ,[dtFinalValidadeSalario]"
            glbSQL &= "      ,[dtInicioValidadeSalario]"
            glbSQL &= "      ,[dtValidade]"
            glbSQL &= "      ,[dtFinalValidade]"
            glbSQL &= "      ,[cdIndicadorSalarioFixo]"
            glbSQL &= "      ,[cdIndicadorSalarioFaixa]"
            glbSQL &= "      ,[vlCotacaoIndicadorFixo]"
            glbSQL &= "      ,[vlCotacaoIndicadorFaixa]"
            glbSQL &= "      ,[cdEstruturaSalarial]"
            glbSQL &= "      ,[cdGrupoFaixaSalarial]"
            glbSQL &= "      ,[nrHorasSalarioFaixa]"
            glbSQL &= "      ,[nrSequenciaFaixa]"
            glbSQL &= "      ,[InSistema]"
            ' Only groups with two or more identical rows are returned. An empty result skips the
            ' loop and goes straight to marking the step as done.
            glbSQL &= " having count(*) > 1  "


            If Not supConsultaSql(glbSQL, 0, glbDatabaseEmpresaODBC, snp) Then
                subTrataErro()
                Exit Sub
            End If

            ' One iteration per duplicated group. A contract with several duplicated groups is
            ' rescanned once for each group.
            While Not snp.EOF

                ' Loads the contract's whole history in recording order. Only a row directly after
                ' an identical one is removed, so the earliest of each run is kept.
                glbSQL = "Select * from HistoricoSalarial"
                glbSQL &= " where cdMatricula =" & CLng(snp("cdMatricula").Value)
                glbSQL &= " and SqContrato =" & CLng(snp("sqContrato").Value)
                glbSQL &= " order by dtGravacao"

                If Not supConsultaSql(glbSQL, 0, glbDatabaseEmpresaODBC, snp2) Then
                    subTrataErro()
                    Exit Sub
                End If

                ' Seeds the comparison variables with the first row. The inner loop below only
                ' stops at EOF, so this outer loop body runs once per recordset.
                While Not snp2.EOF
                    ' Numeric columns go through TrataNulo with "V" and text or date columns with
                    ' "S" before being stored.
                    NV = TrataNulo(snp2("nrNivelCargo").Value, "V")
                    MT = snp2("cdMatricula").Value
                    SQ = snp2("sqContrato").Value
                    CG = TrataNulo(snp2("cdCargo").Value, "V")
                    FC = TrataNulo(snp2("cdFuncaoCargo").Value, "S")
                    ID = TrataNulo(snp2("inSimulado").Value, "V")
                    MV = TrataNulo(snp2("cdMotivo").Value, "V")
                    MP = TrataNulo(snp2("inMovtoFuncao").Value, "V")
                    TP = TrataNulo(snp2("tpPagamento").Value, "S")
                    vlsFX = TrataNulo(snp2("vlSalarioFaixa").Value, "V")
                    vlSal = TrataNulo(snp2("vlSalario").Value, "V")
                    dtFimVal = TrataNulo(snp2("dtFinalValidadeSalario").Value, "S")
                    dtIniVal = TrataNulo(snp2("dtInicioValidadeSalario").Value, "S")
                    DtVal = TrataNulo(snp2("dtValidade").Value, "S")
                    DtFimVa = TrataNulo(snp2("DtFinalValidade").Value, "S")
                    ISF = TrataNulo(snp2("cdIndicadorSalarioFixo").Value, "V")
                    ISX = TrataNulo(snp2("cdIndicadorSalarioFaixa").Value, "V")
                    CIF = TrataNulo(snp2("vlCotacaoIndicadorFixo").Value, "V")
                    CIX = TrataNulo(snp2("vlCotacaoIndicadorFaixa").Value, "V")
                    CES = TrataNulo(snp2("cdEstruturaSalarial").Value, "V")
                    CGF = TrataNulo(snp2("cdGrupoFaixaSalarial").Value, "V")
                    nrHrs = TrataNulo(snp2("nrHorasSalarioFaixa").Value, "V")
                    SqFx = TrataNulo(snp2("nrSequenciaFaixa").Value, "V")
                    Insist = TrataNulo(snp2("InSistema").Value, "S")

                    ' Walks the remaining rows one by one, comparing each with the row just before
                    ' it. Example: rows recorded at t1=A, t2=A, t3=B, t4=A delete only t2; t4
                    ' stays because it is compared with B.
                    While Not snp2.EOF
                        snp2.MoveNext()
                        ' Stops as soon as the last row has been compared, before any field of the
                        ' empty position is read.
                        If snp2.EOF Then
                            Exit While
                        End If
                        ' Compares all 25 columns at once. Because And does not short-circuit,
                        ' every field of the current row is read on each pass. The four date
                        ' columns go through TrataNulo and CStr on both sides, so NULL dates
                        ' compare as equal.
                        If NV = snp2("nrNivelCargo").Value _
                           And _
                           MT = snp2("cdMatricula").Value _
                           And _
                           SQ = snp2("sqContrato").Value _
                           And _
                           CG = snp2("cdCargo").Value _
                           And _
                           FC = snp2("cdFuncaoCargo").Value _
                           And _
                           ID = snp2("inSimulado").Value _
                           And _
                           MV = snp2("cdMotivo").Value _
                           And _
                           MP = snp2("inMovtoFuncao").Value _
                           And _
                           TP = snp2("tpPagamento").Value _
                           And _
                           vlsFX = snp2("vlSalarioFaixa").Value _
                           And _
                           vlSal = snp2("vlSalario").Value _
                           And _
                           dtFimVal = CStr(TrataNulo(snp2("dtFinalValidadeSalario").Value, "S")) _
                           And _
                           dtIniVal = CStr(TrataNulo(snp2("dtInicioValidadeSalario").Value, "S")) _
                           And _
                           DtVal = CStr(TrataNulo(snp2("dtValidade").Value, "S")) _
                           And _
                           DtFimVa = CStr(TrataNulo(snp2("DtFinalValidade").Value, "S")) _
                           And _
                           ISF = snp2("cdIndicadorSalarioFixo").Value _
                           And _
                           ISX = snp2("cdIndicadorSalarioFaixa").Value _
                           And _
                           CIF = snp2("vlCotacaoIndicadorFixo").Value _
                           And _
                           CIX = snp2("vlCotacaoIndicadorFaixa").Value _
                           And _
                           CES = snp2("cdEstruturaSalarial").Value _
                           And _
                           CGF = snp2("cdGrupoFaixaSalarial").Value _
                           And _
                           nrHrs = snp2("nrHorasSalarioFaixa").Value _
                           And _
                           SqFx = snp2("nrSequenciaFaixa").Value _
                           And _
                           Insist = snp2("InSistema").Value Then

                            ' Copies the repeated row to the backup table before it is deleted.
                            ' Both statements run in the same transaction, so a failed delete also
                            ' rolls back the copy.
                            glbSQL = "Insert Into HistoricoSalarialBKP "
                            glbSQL &= " Select "
                            glbSQL &= " nrNivelCargo "
                            glbSQL &= ", CdMatricula "
                            glbSQL &= ", SqContrato "
                            glbSQL &= ", CdCargo "
                            glbSQL &= ", cdFuncaoCargo "
                            glbSQL &= ", DtHistorico "
                            glbSQL &= ", inSimulado "
                            glbSQL &= ", CdMotivo "
                            glbSQL &= ", inMovtoFuncao "
                            glbSQL &= ", TpPagamento "
                            glbSQL &= ", VlSalarioFaixa "
                            glbSQL &= ", VlSalario "
                            glbSQL &= ", dtFinalValidadeSalario "
                            glbSQL &= ", dtInicioValidadeSalario "
                            glbSQL &= ", dtValidade "
                            glbSQL &= ", dtFinalValidade "
                            glbSQL &= ", cdIndicadorSalarioFixo "
                            glbSQL &= ", cdIndicadorSalarioFaixa "
                            glbSQL &= ", vlCotacaoIndicadorFixo "
                            glbSQL &= ", vlCotacaoIndicadorFaixa "
                            glbSQL &= ", cdEstruturaSalarial "
                            glbSQL &= ", cdGrupoFaixaSalarial "
                            glbSQL &= ", dtGravacao "
                            glbSQL &= ", nrHorasSalarioFaixa "
                            glbSQL &= ", nrSequenciaFaixa "
                            glbSQL &= ", InSistema "
                            glbSQL &= ", DtGeracao "
                            glbSQL &= " from HistoricoSalarial"
                            glbSQL &= " where cdMatricula =" & CLng(snp("cdMatricula").Value)
                            glbSQL &= " and SqContrato =" & CLng(snp("sqContrato").Value)
                            ' The row is found by matrícula, contract and dtGravacao formatted to
                            ' the second, in a #...# date literal. The Delete below uses the same
                            ' key, so the copy and the delete hit the same rows.
                            glbSQL &= " and dtGravacao = #" & VB6Methods.Format6(snp2("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

                            If Not supExecutaSql(glbSQL, ORIGEM_SL, glbDatabaseEmpresaODBC) Then
                                subTrataErro()
                                Exit Sub
                            End If

                            ' Removes the row just backed up. After a run A,A,A the variables
                            ' still hold A, so both t2 and t3 are deleted.
                            glbSQL = "Delete * from HistoricoSalarial"
                            glbSQL &= " where cdMatricula =" & CLng(snp("cdMatricula").Value)
                            glbSQL &= " and SqContrato =" & CLng(snp("sqContrato").Value)
                            glbSQL &= " and dtGravacao = #" & VB6Methods.Format6(snp2("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

                            If Not supExecutaSql(glbSQL, ORIGEM_SL, glbDatabaseEmpresaODBC) Then
                                subTrataErro()
                                Exit Sub
                            End If

                        End If

                        ' The current row becomes the previous row for the next comparison,
                        ' whether or not it was deleted.
                        NV = TrataNulo(snp2("nrNivelCargo").Value, "V")
                        MT = snp2("cdMatricula").Value
                        SQ = snp2("sqContrato").Value
                        CG = TrataNulo(snp2("cdCargo").Value, "V")
                        FC = TrataNulo(snp2("cdFuncaoCargo").Value, "S")
                        ID = TrataNulo(snp2("inSimulado").Value, "V")
                        MV = TrataNulo(snp2("cdMotivo").Value, "V")
                        MP = TrataNulo(snp2("inMovtoFuncao").Value, "V")
                        TP = TrataNulo(snp2("tpPagamento").Value, "S")
                        vlsFX = TrataNulo(snp2("vlSalarioFaixa").Value, "V")
                        vlSal = TrataNulo(snp2("vlSalario").Value, "V")
                        dtFimVal = TrataNulo(snp2("dtFinalValidadeSalario").Value, "S")
                        dtIniVal = TrataNulo(snp2("dtInicioValidadeSalario").Value, "S")
                        DtVal = TrataNulo(snp2("dtValidade").Value, "S")
                        DtFimVa = TrataNulo(snp2("DtFinalValidade").Value, "S")
                        ISF = TrataNulo(snp2("cdIndicadorSalarioFixo").Value, "V")
                        ISX = TrataNulo(snp2("cdIndicadorSalarioFaixa").Value, "V")
                        CIF = TrataNulo(snp2("vlCotacaoIndicadorFixo").Value, "V")
                        CIX = TrataNulo(snp2("vlCotacaoIndicadorFaixa").Value, "V")
                        CES = TrataNulo(snp2("cdEstruturaSalarial").Value, "V")
                        CGF = TrataNulo(snp2("cdGrupoFaixaSalarial").Value, "V")
                        nrHrs = TrataNulo(snp2("nrHorasSalarioFaixa").Value, "V")
                        SqFx = TrataNulo(snp2("nrSequenciaFaixa").Value, "V")
                        Insist = TrataNulo(snp2("InSistema").Value, "S")
                    End While

                End While
                ' snp2 is at EOF here; it is closed so the next group can reopen it with a new
                ' query.
                snp2.Close()

                ' Advances to the next duplicated group; the loop ends when all groups have been
                ' processed.
                snp.MoveNext()

            End While

            snp.Close()

            ' Marks the cleanup as done, so the guard at the top of this method returns early on
            ' any later call.
            glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 3"
            If Not supExecutaSql(glbSQL, ORIGEM_SL, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' Commits the transaction opened in this method; the caller still commits or rolls
            ' back its own outer transaction.
            supCommitTrans()

        Catch ex As Exception
            ' Logs the failing SQL and error, then raises again, so the error reaches the On Error
            ' handler in AtualizaVersao5190105, which rolls back.
            subTrataErro()
        End Try

    End Sub  'Fim VI_AcertoHistoricoSalarialDuplicado

End Module
