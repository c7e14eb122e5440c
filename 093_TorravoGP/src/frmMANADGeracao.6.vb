' Builds fixed-layout text records for a payroll export and keeps the running line counts that go
' with them. geraEntidadeExternaK300 groups the rows of the work table named in LocTabelaEntidade
' by entity, month and local, sums ten amounts for each group and inserts one K300 row per amount
' into locTabelaWorkManad1. GeraRegistro0Tomadores walks snpTomador and calls GeraRegistro0 for
' each external entity linked to that employee contract. The I001, L001, I990 and L990 generators
' write straight to file number 1, which must already be open. All of them share locRegistro,
' LocSeparador, the block and file line counters, and the company context set by TrocaEmpresa.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB

Imports VBLibrary
Imports SULibrary

Partial Friend Class frmMANADGeracao
    Inherits Torravo.GP.frmBase

    Private Sub geraEntidadeExternaK300()

        Dim snpMvtoEntidade1 As DAORecordset
        Dim snpMvtoEntidade2 As DAORecordset

        Dim LocLotacao As String
        Dim LocPlanoEntidade As String

        ' Row k pairs column 1, the verba code read from the parameter table, with column 2, the
        ' amount summed for the current group. The rows follow the numbered list below.
        Dim vlDADOS(10, 2) As Double

        Dim idxDADOS As Short

        Dim QuebraEntidade As Integer
        Dim QuebraMes As Short
        Dim QuebraLocal As Integer

        Dim contReg As Double

        ' Estrutura

        ' 1=Bruto        Verba = 0000     -  Tipo =  P    Líquido    = X@@@1
        ' 2=Base de INSS Verba = 0101     -  Tipo =  O    Adiantados = X@@@1
        ' 3=Base de IRRF Verba = 0102     -  Tipo =  O    Base IRRF  = X@@@8
        ' 4= Outras Empresas
        ' 5= Adiantamento  Verba = 104 Tipo='P'
        ' 6= Líquido      Verba = 0105 Tipo='P'
        ' 7= Desconto Base Rateio   Verba = 0108 Tipo='O'
        ' 8= Desc. Contr.            Verba = 5000 Tipo='O'
        ' 9= IRRF Retido e Recolhido
        '10='Cota Empresarial       Verba = 9100 Tipo='O'

        glbSQL = "SELECT TOP 1 MVF.* FROM MANARDVERBASFORMADORAS MVF"

        ' Only the first row of the verba parameter table is read. A null field gives code 0, and
        ' if the table is empty every code stays 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then GoTo Erro_geraEntidadeExternaK300

        If Not snpWork.EOF Then
            vlDADOS(1, 1) = If(IsNull(snpWork("VerValTot").Value), 0, snpWork("VerValTot").Value)
            vlDADOS(2, 1) = If(IsNull(snpWork("VerBasIns").Value), 0, snpWork("VerBasIns").Value)
            vlDADOS(3, 1) = If(IsNull(snpWork("VerBasIrr").Value), 0, snpWork("VerBasIrr").Value)
            vlDADOS(4, 1) = If(IsNull(snpWork("VerValBoe").Value), 0, snpWork("VerValBoe").Value)
            vlDADOS(5, 1) = If(IsNull(snpWork("VerDesAdt").Value), 0, snpWork("VerDesAdt").Value)
            vlDADOS(6, 1) = If(IsNull(snpWork("VerLiquido").Value), 0, snpWork("VerLiquido").Value)
            vlDADOS(7, 1) = If(IsNull(snpWork("VerDesRat").Value), 0, snpWork("VerDesRat").Value)
            vlDADOS(8, 1) = If(IsNull(snpWork("VerDesCon").Value), 0, snpWork("VerDesCon").Value)
            vlDADOS(9, 1) = If(IsNull(snpWork("VerDesIrr").Value), 0, snpWork("VerDesIrr").Value)
            vlDADOS(10, 1) = If(IsNull(snpWork("VerInsEmp").Value), 0, snpWork("VerInsEmp").Value)
        End If

        snpWork.Close()

        ' Sorting by company, entity and payment date keeps rows with the same entity and month
        ' next to each other, so the break test at the top of the loop can skip rows already
        ' summed.
        glbSQL = "SELECT * FROM " & LocTabelaEntidade

        glbSQL = glbSQL & " order by cdEmpresa, cdEntidade, dtPagamento "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynaset, glbPlataforma, snpMvtoEntidade1) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' contReg counts source rows only and feeds the progress caption. It is not the number of
        ' K300 rows produced.
        contReg = 0

        Do Until snpMvtoEntidade1.EOF = True


            ' Each source row may belong to a different company. The company context is switched
            ' first so that the lotação lookup and the inserts use that company's database.
            TrocaEmpresa(snpMvtoEntidade1("cdEmpresa").Value)
            contReg = contReg + 1
            pnlAviso.Caption = "Aguarde...Gerando reg. K300 - " & contReg & " de " & snpMvtoEntidade1.RecordCount & " Período: " & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

            VB6Methods.DoEvents6()

            ' A row whose entity, month and local all match the previous row does nothing, because
            ' its whole group was already summed by the second query. On the first row the break
            ' keys are 0 and Month never returns 0, so the first row always starts a group.
            ' Example: two rows for entity 5, March, local 2 give ten K300 rows from the first row
            ' and nothing from the second.
            If snpMvtoEntidade1("cdEntidade").Value = QuebraEntidade And QuebraMes = Month(snpMvtoEntidade1("DtPagamento").Value) And snpMvtoEntidade1("cdlocal").Value = QuebraLocal Then

            Else

                ' The totals in column 2 are cleared for each new group. The verba codes in column
                ' 1 stay as loaded.
                vlDADOS(1, 2) = 0
                vlDADOS(2, 2) = 0
                vlDADOS(3, 2) = 0
                vlDADOS(4, 2) = 0
                vlDADOS(5, 2) = 0
                vlDADOS(6, 2) = 0
                vlDADOS(7, 2) = 0
                vlDADOS(8, 2) = 0
                vlDADOS(9, 2) = 0
                vlDADOS(10, 2) = 0

                glbSQL = "SELECT cdLotacao FROM Lotacao"
                glbSQL = glbSQL & " Where cdLocal = " & snpMvtoEntidade1("cdlocal").Value
                glbSQL = glbSQL & " AND   cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork2) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpWork2.EOF Then
                    LocLotacao = snpWork2("cdLotacao").Value
                Else
                    ' When no lotação matches this local and organograma, "0" is written into the
                    ' record.
                    LocLotacao = "0"
                End If
                snpWork2.Close()


                glbSQL = "SELECT * FROM " & LocTabelaEntidade
                ' The range runs from day 01 to the day returned by UltimoDiaMes for the payment
                ' month, written month-first inside # literals. Example: a payment dated 15 March
                ' 2024 gives #03/01/2024# and #03/31/2024#.
                glbSQL = glbSQL & "    Where   (dtPagamento Between #" & VB6Methods.Format6(Month(snpMvtoEntidade1("DtPagamento").Value), "00", 0, 0) & "/01/" & Year(snpMvtoEntidade1("DtPagamento").Value) & "# and #" & VB6Methods.Format6(Month(snpMvtoEntidade1("DtPagamento").Value), "00", 0, 0) & "/" & CStr(UltimoDiaMes(Month(snpMvtoEntidade1("DtPagamento").Value), Year(snpMvtoEntidade1("DtPagamento").Value))) & "/" & Year(snpMvtoEntidade1("DtPagamento").Value) & "#)"

                glbSQL = glbSQL & " And cdEntidade = " & snpMvtoEntidade1("cdEntidade").Value
                glbSQL = glbSQL & " And cdLocal = " & snpMvtoEntidade1("cdlocal").Value
                glbSQL = glbSQL & " And cdEmpresa = " & snpMvtoEntidade1("cdEmpresa").Value

                glbSQL = glbSQL & " order by cdEntidade"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynaset, glbPlataforma, snpMvtoEntidade2) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Every row of the entity, local, company and month group adds into the ten
                ' column-2 totals, so one K300 set covers the whole month.
                Do Until snpMvtoEntidade2.EOF = True

                    vlDADOS(1, 2) = vlDADOS(1, 2) + snpMvtoEntidade2("vlBruto").Value
                    vlDADOS(2, 2) = vlDADOS(2, 2) + snpMvtoEntidade2("vlBaseINSS").Value
                    vlDADOS(3, 2) = vlDADOS(3, 2) + snpMvtoEntidade2("vlBaseIRRF").Value
                    vlDADOS(4, 2) = vlDADOS(4, 2) + snpMvtoEntidade2("vlBaseOutrasEmpresas").Value
                    vlDADOS(5, 2) = vlDADOS(5, 2) + snpMvtoEntidade2("vlAdiantamento").Value
                    vlDADOS(6, 2) = vlDADOS(6, 2) + snpMvtoEntidade2("vlLiquido").Value
                    vlDADOS(7, 2) = vlDADOS(7, 2) + snpMvtoEntidade2("vlDescRat").Value
                    vlDADOS(8, 2) = vlDADOS(8, 2) + snpMvtoEntidade2("vlDescontoContribuicao").Value
                    vlDADOS(9, 2) = vlDADOS(9, 2) + snpMvtoEntidade2("vlIRRF").Value
                    vlDADOS(10, 2) = vlDADOS(10, 2) + snpMvtoEntidade2("vlInsEmp").Value

                    snpMvtoEntidade2.MoveNext()

                Loop

                snpMvtoEntidade2.Close()

                ' Ten records are emitted per group, one for each row of vlDADOS between the
                ' array's first-dimension bounds, including rows whose total is zero.
                For idxDADOS = VB6ArrayMethods.LBound6(vlDADOS, 1) To VB6ArrayMethods.UBound6(vlDADOS, 1)

                    locRegistro = "K300" & LocSeparador.Value

                    locRegistro = locRegistro & VB6Methods.Format6(snpMvtoEntidade1("nrInscricao").Value, "00000000000000", 0, 0) & LocSeparador.Value
                    locRegistro = locRegistro & Trim(CStr(snpMvtoEntidade1("tpFolha").Value)) & LocSeparador.Value


                    ' In grouped mode the four-digit current company code is put in front of the
                    ' lotação. The same prefix is applied to the worker registration below, so
                    ' codes from different companies stay distinct.
                    If locGeraAgrupado = 1 Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(LocLotacao) & LocSeparador.Value
                    Else
                        locRegistro = locRegistro & Trim(LocLotacao) & LocSeparador.Value
                    End If

                    If locGeraAgrupado = 1 Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpMvtoEntidade1("cdRegistroTrab").Value & LocSeparador.Value
                    Else
                        locRegistro = locRegistro & snpMvtoEntidade1("cdRegistroTrab").Value & LocSeparador.Value
                    End If

                    ' The competence field uses the month and year of the row's own payment date,
                    ' not the selection date.
                    locRegistro = locRegistro & VB6Methods.Format6(snpMvtoEntidade1("DtPagamento").Value, "MMYYYY", 0, 0) & LocSeparador.Value

                    ' funVerificaVerba receives the company and the numeric verba code for this
                    ' row of vlDADOS. Its result goes into the record as the verba field.
                    locAuxVerba = funVerificaVerba(locEmpresaAtual, vlDADOS(idxDADOS, 1), "")

                    locRegistro = locRegistro & locAuxVerba & LocSeparador.Value


                    locRegistro = locRegistro & VB6Methods.Format6(vlDADOS(idxDADOS, 2), "######0.00", 0, 0) & LocSeparador.Value

                    ' Only the first row, the gross amount, is marked "P". Every other row is
                    ' marked "O".
                    If idxDADOS = 1 Then
                        LocPlanoEntidade = "P"
                    Else
                        LocPlanoEntidade = "O"
                    End If

                    locRegistro = locRegistro & LocPlanoEntidade & LocSeparador.Value

                    ' The last two fields depend only on the row index. Row 1 gives 1 and 1, row 2
                    ' gives 3 and 9, row 3 gives 9 and 8, and every other row gives 3 and 8.
                    locRegistro = locRegistro & If(idxDADOS = 3, 9, If(idxDADOS = 1, 1, 3)) & LocSeparador.Value

                    locRegistro = locRegistro & If(idxDADOS = 2, 9, If(idxDADOS = 1, 1, 8))

                    ' Called after the record text is complete and before it is embedded in the
                    ' INSERT.
                    TiraEnter()

                    glbSQL = " INSERT INTO " & locTabelaWorkManad1

                    glbSQL = glbSQL & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"

                    glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "

                    ' Text values are wrapped in Chr(34) double quotes after passing through
                    ' supDuplicaAspas. Numeric fields are concatenated without quotes.
                    glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(locchave.Value) & Chr(34) & ","

                    glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas("K300") & Chr(34) & ","

                    glbSQL = glbSQL & snpMvtoEntidade1("cdRegistroTrab").Value & ","

                    glbSQL = glbSQL & "0" & ","

                    glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","

                    glbSQL = glbSQL & VB6Methods.Format6(snpMvtoEntidade1("nrInscricao").Value, "00000000000000", 0, 0) & ","

                    glbSQL = glbSQL & "0" & ","

                    glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas("Entidade") & Chr(34) & ","

                    ' DtCompetencia is always the start of the selection period, written
                    ' month-first as a # literal, whatever the payment date of the group.
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & ")"

                    ' The INSERT is run through supCreateRecordset in append-only mode. If it
                    ' fails, control jumps to the error label, which ends the procedure.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then GoTo Erro_geraEntidadeExternaK300

                Next

            End If

            ' The break keys are updated on every row, including skipped ones, so the next row is
            ' compared with its immediate predecessor.
            QuebraEntidade = snpMvtoEntidade1("cdEntidade").Value
            QuebraMes = Month(snpMvtoEntidade1("DtPagamento").Value)
            QuebraLocal = snpMvtoEntidade1("cdlocal").Value

            ' Cancellation is checked once per source row, after that row's records are written.
            If loccancela = True Then Exit Do

            snpMvtoEntidade1.MoveNext()

        Loop

        snpMvtoEntidade1.Close()

        ' Switches back to the main company after the loop.
        TrocaEmpresa(glbCdEmpresa)

        Exit Sub

Erro_geraEntidadeExternaK300:

    End Sub


    Private Sub GeraRegistro0Tomadores()

        Dim snpEntidade1 As DAORecordset

        ' snpTomador must already be open and positioned by the caller. Each row supplies a
        ' company, registration and contract.
        Do Until snpTomador.EOF

        TrocaEmpresa(snpTomador("cdEmpresa").Value)

        glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
        glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
        glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"

        glbSQL = glbSQL & " and inPagamento = 0"
        glbSQL = glbSQL & " AND inCedido = 0"
        glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpTomador("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpTomador("sqContrato").Value

        ' The period end is one month after dtAte less one day. For dtAte 01/03/2024 that is
        ' 03/31/2024.
        glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"

        ' A cession qualifies when its start or its end falls in the period, when it is open-ended
        ' and began by the end of dtDe's month, or when it spans the period.
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"

        ' Grouping removes duplicate cession rows for the same entity within one employee
        ' contract. An entity shared by several contracts is still passed to GeraRegistro0 once
        ' for each contract.
        glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"


        glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEntidade1) Then GoTo Erro_GeraRegistro0Tomadores

        Do Until snpEntidade1.EOF = True

            Call GeraRegistro0(snpEntidade1("nrInscricao").Value, snpEntidade1("NmEntidade").Value)

            snpEntidade1.MoveNext()

        Loop

        snpTomador.MoveNext()


        Loop

        If Not snpTomador.EOF Then
            snpTomador.MoveFirst()

        End If

        Exit Sub

Erro_GeraRegistro0Tomadores:

    End Sub

    Private Sub GeraRegistroI001()

        ' I001 restores the main company before writing. The other three block records do not
        ' change the company.
        TrocaEmpresa(glbCdEmpresa)

        ' Both the block counter and the whole-file counter include this line, so the matching
        ' closing record counts it.
        locTotLinhasBlocoI = locTotLinhasBlocoI + 1
        LocTotLinhasArquivo = LocTotLinhasArquivo + 1

        locTotI001 = locTotI001 + 1

        locRegistro = "I001" & LocSeparador.Value
        locRegistro = locRegistro & snpParametros("cdIndBlocoI").Value & LocSeparador.Value

        ' File number 1 must be opened by the caller before any of these generators run.
        VB6FileMethods.FilePrintLine6(1, locRegistro)

    End Sub

    Private Sub GeraRegistroL001()

        locTotLinhasBlocoL = locTotLinhasBlocoL + 1
        LocTotLinhasArquivo = LocTotLinhasArquivo + 1

        locTotL001 = locTotL001 + 1

        locRegistro = "L001" & LocSeparador.Value
        locRegistro = locRegistro & snpParametros("cdIndBlocoL").Value

        VB6FileMethods.FilePrintLine6(1, locRegistro)

    End Sub

    Private Sub GeraRegistroI990()

        locTotLinhasBlocoI = locTotLinhasBlocoI + 1
        LocTotLinhasArquivo = LocTotLinhasArquivo + 1

        locTotI990 = locTotI990 + 1

        locRegistro = "I990" & LocSeparador.Value
        ' The count is taken after this record's own increment, so it includes the I990 line
        ' itself. Example: with the counter at 0, I001 makes it 1 and I990 makes it 2, so I990
        ' writes 2.
        locRegistro = locRegistro & locTotLinhasBlocoI

        VB6FileMethods.FilePrintLine6(1, locRegistro)

    End Sub

    Private Sub GeraRegistroL990()

        locTotLinhasBlocoL = locTotLinhasBlocoL + 1
        LocTotLinhasArquivo = LocTotLinhasArquivo + 1

        locTotL990 = locTotL990 + 1

        locRegistro = "L990" & LocSeparador.Value
        ' The L block count includes L001, any lines that other generators added to
        ' locTotLinhasBlocoL, and this L990 line.
        locRegistro = locRegistro & locTotLinhasBlocoL

        VB6FileMethods.FilePrintLine6(1, locRegistro)

    End Sub

End Class
