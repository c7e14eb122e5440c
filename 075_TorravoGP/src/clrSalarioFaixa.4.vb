' Prints the salary-band report for the structure code typed in mskcdEstrutura, optionally listing
' each band's cargos and employees. The OK handler copies the selected employees into a uniquely
' named temporary table. It joins every band of the structure to that table with a per-band head
' count, then walks the joined recordset in band-code order, writing fixed-column 132-character
' lines through modSUPRINT and ImprimeLinha. Band values can be converted by an economic
' indicator's quote on the reference date, and the temporary table is dropped once printing ends.
' The three check boxes declared here decide which bands are skipped and which detail lines follow
' each band.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrSalarioFaixa
    Inherits SUControlador
	'--------------------------------------------------------------------------------------------'
	'           SALARIO FAIXA - RELATORIO                                                        '
	'--------------------------------------------------------------------------------------------'



    Public WithEvents cmdOK As ISUCommandButton
    ''' <summary>
    ''' When checked, rows are also sorted by cargo, and a cargo code and description is written
    ''' whenever the cargo changes within a band.
    ''' </summary>
    Public WithEvents chkListarCargos As ISUCheckBox
    ''' <summary>
    ''' When checked, one line per employee (matrícula, contrato and name) is printed under each
    ''' band.
    ''' </summary>
    Public WithEvents chkListarFuncionarios As ISUCheckBox
    ''' <summary>
    ''' When checked, bands are printed even without employees, as long as the band-code prefix
    ''' filter still finds rows.
    ''' </summary>
    Public WithEvents chkListarSemFuncionario As ISUCheckBox


    ''' <summary>
    ''' Runs the whole report in one pass; exceptions are passed to supTrataErro.
    ''' </summary>
    Public Sub cmdOK_Click()

        ' hTotal and hTotalValor are the two counters printed in the footer; as Shorts they start
        ' at zero.
        Dim hTotal As Short
        Dim hTotalValor As Short

        Dim sp As DAORecordset = Nothing

        ' Set to True (stored as -1) once a band with a nonzero value has been printed, so a blank
        ' separator line is written at the next change of nrNivelSalarial; reset to 0 after that
        ' separator.
        Dim hFaixaValor As Short

        Dim snpImprimeSalFaixa As DAORecordset
        Dim vlFaixaSalarialN As Double

        'Utilizado para verificar as mudanças de nível para quebrar a página.
        Dim vsFaixaAux As Object
        ' Holds the code of the last band whose rows were expanded; starting as Nothing makes the
        ' first band compare as different.
        vsFaixaAux = Nothing

        Dim hCargo As Short
        ' hCargo tracks the last cargo written inside a band; hTemFunc records, as -1 or 0,
        ' whether the inner loop printed any detail line.
        Dim hTemFunc As Short

        Dim Sql As String

        Dim vCdFaixaSalarialAux As String
        ' Masked code of the last band whose columns were written, so rows sharing a band code
        ' print its columns once.
        vCdFaixaSalarialAux = ""

        Dim vTabelaFiltro As Object
        Dim glbData As Object


        Try

            ' Ignores the event unless focus is on cmdOK.
            If Not (Me.Form.ActiveControl6 Is Me.cmdOK) Then
                Exit Sub
            End If


            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass


            vTabelaFiltro = "Funcionario"
            ' A separate employee work table is built when the selection's end date falls in a
            ' different month than glbDtRef, or when inCedencia or inFuncao is set; otherwise the
            ' Funcionario table name is kept.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                vTabelaFiltro = "Work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                Call modGPLIB.subTabWorkFuncionarioCriacao(vTabelaFiltro, dadosSelecaoFuncionario)
            End If

            ' Name of a temporary table for this run, e.g. a timer value of 4529 gives
            ' Work2004529; it is dropped near the end of the method.
            glbData = "Work2" + VB6Methods.Format6(VB6Methods.Timer6(), "000000")

            ' Copies the selected employees (positive matrícula plus the user's selection
            ' criteria) into the temporary table with SELECT INTO, executed without returning
            ' rows.
            Sql = "Select * into " & glbData & " from funcionario"
            Sql = Sql + " Where cdMatricula > 0 " + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTE, glbPlataforma) Then
                Exit Sub
            End If

            ' Each SalarioFaixa row gets a TotalFaixa column counting the employees in the
            ' temporary table with the same structure, group and sequence, independent of the join
            ' below.
            Sql = "Select SalarioFaixa.*," & glbData & ".cdMatricula, " & glbData & ".sqContrato, " & glbData & ".cdCargo, " & "(select count(cdEstruturaSalarial) from " & glbData & ""
            Sql = Sql & " where " & glbData & ".cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
            Sql = Sql & " and " & glbData & ".cdGrupoFaixaSalarial = SalarioFaixa.cdGrupoFaixaSalarial"
            Sql = Sql & " and " & glbData & ".nrSequenciaFaixa = SalarioFaixa.nrSequenciaFaixa"
            Sql = Sql & ") as TotalFaixa"

            Sql = Sql & " FROM SalarioFaixa"
            ' The left join keeps bands with no employee as one row with null cdMatricula,
            ' sqContrato and cdCargo and TotalFaixa 0; a band with three employees yields three
            ' rows.
            Sql = Sql & " Left join " & glbData
            Sql = Sql & " on SalarioFaixa.cdEstruturaSalarial = " & glbData & ".cdEstruturaSalarial"
            Sql = Sql & " and SalarioFaixa.cdGrupoFaixaSalarial = " & glbData & ".cdGrupoFaixaSalarial"
            Sql = Sql & " and SalarioFaixa.nrSequenciaFaixa = " & glbData & ".nrSequenciaFaixa"
            Sql = Sql & " Where SalarioFaixa.cdEstruturaSalarial = " & Val(mskcdEstrutura.Text)


            ' Ordering by band code keeps all rows of one band adjacent, which the inner loops
            ' below rely on to consume a band's rows in one go.
            Sql = Sql & " order by cdFaixaSalarial"

            ' With cargos listed, rows are also ordered by cargo so each cargo forms one
            ' contiguous run per band and is written once.
            If chkListarCargos.Checked Then
                Sql = Sql & ", " & glbData & ".cdCargo, " & glbData & ".cdMatricula, " & glbData & ".sqContrato"
            Else
                Sql = Sql & ", " & glbData & ".cdMatricula, " & glbData & ".sqContrato"
            End If

            ' The result is opened locally so it can be filtered and reopened as snapshots while
            ' it is walked; on failure the cursor is restored and nothing is printed.
            If Not supCreateRecordset(Sql, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.LOCAL, glbPlataforma, sp) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else

                If sp.EOF Then

                    Call modSULIB.supSMsgBox("Não existem dados para impressão.", MB_OK Or MB_ICONWARNING)

                Else

                    ' Reads the structure description for the report heading.
                    Sql = "SELECT dsEstruturaSalarial FROM SalarioEstrutura WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text)

                    If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.REMOTE, glbPlataforma, snpEstrutura) Then
                        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The heading values are passed as <@value@> tokens: company name, structure
                    ' code, structure description and reference month; printing proceeds only when
                    ' initialisation succeeds.
                    If supInicializaRelatorio(184, "<@" & glbNomeEmpresa & "@><@" & Me.mskcdEstrutura.Text & "@><@" & snpEstrutura("dsEstruturaSalarial").Value & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>") Then

                        snpEstrutura.Close()

                        hFaixaValor = 0

                        ' Column headings are written only when glbSaltouPagina is set; the second
                        ' heading line carries only the columns for the checked cargo and employee
                        ' options.
                        If modSUPRINT.glbSaltouPagina Then
                            glfLinha = "Faixa                          Descrição                      Sigla    Meses           Valor Grupo Seq. Horas   I.E. Func.     Início"
                            Call modSUPRINT.supImprimeLinha(glfLinha, "")
                            If chkListarCargos.Checked Or chkListarFuncionarios.Checked Then
                                glfLinha = Space(132)
                                If chkListarCargos.Checked Then
                                    Call modSUPRINT.supMontaLinha(glfLinha, "Cargo", 5, "D", 49)
                                    Call modSUPRINT.supMontaLinha(glfLinha, "Descrição", 30, "E", 56)
                                End If
                                If chkListarFuncionarios.Checked Then
                                    Call modSUPRINT.supMontaLinha(glfLinha, "Matrícula", 9, "E", 88)
                                    Call modSUPRINT.supMontaLinha(glfLinha, "Sq.", 3, "D", 98)
                                    Call modSUPRINT.supMontaLinha(glfLinha, "Nome", 4, "E", 102)
                                End If
                                Call modSUPRINT.supImprimeLinha(glfLinha, "")
                            End If
                            glfLinha = VB6Methods.String6(132, "-")
                            Call modSUPRINT.supImprimeLinha(glfLinha, "")
                        End If

                        Do While Not sp.EOF

                            ' Stops the walk when the report has been cancelled; the footer is
                            ' still printed.
                            If glbRelatorioCancelado Then Exit Do

                            hTemFunc = 0

                            ' Without ListarSemFuncionario, a band lacking employees is skipped.
                            ' At a level change, a band counts as staffed if any row whose code
                            ' starts with this band's code has a matrícula, so a parent band over
                            ' staffed sub-bands is kept; within a level, TotalFaixa alone decides.
                            If Not chkListarSemFuncionario.Checked Then
                                If sp("nrNivelSalarial").Value <> glfUltimoNivel Then
                                    sp.Filter = "cdFaixaSalarial like '" & sp("cdFaixaSalarial").Value & "*'" & " and cdMatricula is not null"
                                    ' Setting Filter on a DAO recordset leaves sp's own position
                                    ' and rows unchanged; it applies to the snapshot opened from
                                    ' it, which is only tested for emptiness and closed.
                                    snpImprimeSalFaixa = sp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                                    If snpImprimeSalFaixa.EOF Then
                                        snpImprimeSalFaixa.Close()
                                        GoTo next_sp
                                    End If
                                    snpImprimeSalFaixa.Close()
                                Else
                                    If sp("TotalFaixa").Value = 0 Then
                                        GoTo next_sp
                                    End If
                                End If
                            Else
                                ' With ListarSemFuncionario checked, only rows whose code starts
                                ' with this band's code are required, so bands without employees
                                ' are printed too.
                                sp.Filter = "cdFaixaSalarial like '" & sp("cdFaixaSalarial").Value & "*'"
                                snpImprimeSalFaixa = sp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                If snpImprimeSalFaixa.EOF Then
                                    snpImprimeSalFaixa.Close()
                                    GoTo next_sp
                                End If
                                snpImprimeSalFaixa.Close()
                            End If

                            ' hFaixaValor is a Short combined with And bitwise; since it holds
                            ' only 0 or -1, True And -1 is nonzero and True And 0 is zero, so the
                            ' blank line appears only after a valued band.
                            If sp("nrNivelSalarial").Value <> glfUltimoNivel And hFaixaValor Then
                                glfLinha = ""
                                ImprimeLinha(0)
                                hFaixaValor = 0
                            End If

                            ' The band line is assembled in glfLinhaWork at fixed columns: code 1,
                            ' description 32, sigla 63, months 73, value 78, group 95, sequence
                            ' 101, hours 104, indicator 110, head count 118, start date 123.
                            glfLinhaWork = Space(132)
                            If modSULIB.supEditaMascara(sp("cdFaixaSalarial").Value, glfMascara) <> vCdFaixaSalarialAux Then

                                Call modSUPRINT.supMontaLinha(glfLinhaWork, modSULIB.supEditaMascara(sp("cdFaixaSalarial").Value, glfMascara), 30, "E", 1)
                                Call modSUPRINT.supMontaLinha(glfLinhaWork, Mid(sp("dsFaixaSalarial").Value, 1, 30), 30, "E", 32)
                                Call modSUPRINT.supMontaLinha(glfLinhaWork, sp("sgFaixaSalarial").Value, 8, "E", 63)

                                vCdFaixaSalarialAux = modSULIB.supEditaMascara(sp("cdFaixaSalarial").Value, glfMascara)


                                ' Only bands with a non-null, nonzero value get the numeric
                                ' columns and count toward hTotalValor; the others keep just code,
                                ' description and sigla.
                                If Not IsNull(sp("vlFaixaSalarial").Value) Then
                                    If sp("vlFaixaSalarial").Value <> 0 Then
                                        hFaixaValor = True
                                        ' With chkIndicador at 1, a band tied to an indicator
                                        ' shows its value times that indicator's quote on the
                                        ' reference date, e.g. 2.5 with a quote of 400 prints
                                        ' 1,000.0000. No quote on that date prints 0; if the query
                                        ' fails the raw value stays.
                                        If Me.chkIndicador.Value = 1 Then
                                            vlFaixaSalarialN = sp("vlFaixaSalarial").Value
                                            'Procura Indice
                                            If sp("cdIndicadorEconomico").Value > 0 Then
                                                Sql = "SELECT * from Cotacao Where cdIndicador = " & sp("cdIndicadorEconomico").Value
                                                ' The date is written as a #mm/dd/yyyy# literal, the
                                                ' month-first form Jet SQL expects regardless of
                                                ' locale.
                                                Sql = Sql & " and dtCotacao = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"
                                                If supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.REMOTE, glbPlataforma) Then
                                                    If Not glbSnapShot.EOF Then
                                                        vlFaixaSalarialN = sp("vlFaixaSalarial").Value * glbSnapShot("VlCotacao").Value
                                                    Else
                                                        vlFaixaSalarialN = 0
                                                    End If
                                                    glbSnapShot.Close()
                                                End If

                                            End If


                                        Else
                                            vlFaixaSalarialN = sp("vlFaixaSalarial").Value
                                        End If
                                        hTotalValor = hTotalValor + 1

                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("nrMesesProgressao").Value, "####"), 4, "D", 73)
                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(vlFaixaSalarialN, "##,###,##0.0000"), 15, "D", 78)
                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("cdGrupoFaixaSalarial").Value, "####"), 4, "D", 95)
                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("nrSequenciaFaixa").Value, "##"), 2, "D", 101)

                                        ' A zero reference-hours value is printed blank rather
                                        ' than as 0.00.
                                        If sp("nrHorasReferencia").Value = 0 Then
                                            Call modSUPRINT.supMontaLinha(glfLinhaWork, "", 6, "D", 104)
                                        Else
                                            Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("nrHorasReferencia").Value, "##0.00"), 6, "D", 104)
                                        End If

                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("cdIndicadorEconomico").Value, "####"), 6, "D", 110)
                                        Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("TotalFaixa").Value, "####"), 4, "D", 118)

                                        If IsNull(sp("dtInicioValidade").Value) Then
                                            Call modSUPRINT.supMontaLinha(glfLinhaWork, " ", 10, "D", 123)
                                        Else
                                            Call modSUPRINT.supMontaLinha(glfLinhaWork, VB6Methods.Format6(sp("dtInicioValidade").Value, "dd/mm/yyyy"), 10, "D", 123)
                                        End If


                                        ' A band not yet expanded enters one of the two inner
                                        ' loops, which consume all of its rows and leave sp on the
                                        ' first row of the next band or at EOF.
                                        If vsFaixaAux <> sp("cdFaixaSalarial").Value Then

                                            glfLinha = Space(132)

                                            ' ImprimeLinha is called with -1 once glfLinhaWork is
                                            ' complete, and with 0 for each line built in
                                            ' glfLinha.
                                            If Me.chkListarFuncionarios.Checked Then
                                                Call ImprimeLinha(-1)
                                                ' When the band's first row has no employee, control
                                                ' goes to next_sp, which advances a single row.
                                                If IsNull(sp("cdMatricula").Value) Then
                                                    GoTo next_sp
                                                End If

                                                vsFaixaAux = sp("cdFaixaSalarial").Value
                                                hCargo = 0

                                                hTemFunc = 0
                                                Do While vsFaixaAux = sp("cdFaixaSalarial").Value

                                                    If Me.chkListarCargos.Checked AndAlso hCargo <> sp("cdCargo").Value Then

                                                        hCargo = sp("cdCargo").Value

                                                        Call modSUPRINT.supMontaLinha(glfLinha, VB6Methods.Format6(sp("cdCargo").Value, "####"), 4, "D", 50)
                                                        Call modSUPRINT.supMontaLinha(glfLinha, modComum.BuscaDescricao("Cargo", CStr(sp("cdCargo").Value), "cdCargo", "dsCargo"), 30, "E", 56)


                                                    End If

                                                    ' The matrícula is formatted with its last digit
                                                    ' split off, e.g. 12345 prints as 1234-5, followed
                                                    ' by a slash and the contract number.
                                                    Call modSUPRINT.supMontaLinha(glfLinha, VB6Methods.Format6(sp("cdMatricula").Value, "#####0-0"), 8, "D", 89)
                                                    Call modSUPRINT.supMontaLinha(glfLinha, "/", 1, "D", 98)
                                                    Call modSUPRINT.supMontaLinha(glfLinha, VB6Methods.Format6(sp("sqContrato").Value, "#0"), 2, "D", 99)

                                                    Call modSUPRINT.supMontaLinha(glfLinha, Mid(modGPLIB.ProcuraFuncionario(CStr(sp("cdMatricula").Value), CStr(sp("sqContrato").Value)), 1, 30), 30, "E", 102)

                                                    Call ImprimeLinha(0)
                                                    hTemFunc = True

                                                    ' Advancing inside the loop is what stops it on the
                                                    ' first row of the next band; the EOF check ends it
                                                    ' before the band comparison reads past the end.
                                                    sp.MoveNext()
                                                    If sp.EOF Then Exit Do
                                                Loop

                                                If hTemFunc = False Then Continue Do

                                                glfLinha = ""
                                                Call ImprimeLinha(0)
                                                ' Continue Do bypasses next_sp, because sp already
                                                ' sits on the next band's first row, or at EOF,
                                                ' which ends the outer loop.
                                                Continue Do

                                            Else

                                                ' Without employee listing the band's rows are still
                                                ' walked so sp reaches the next band; a line is
                                                ' printed only for each new cargo, and only when
                                                ' chkListarCargos is checked.
                                                Call ImprimeLinha(-1)
                                                vsFaixaAux = sp("cdFaixaSalarial").Value
                                                hCargo = 0
                                                hTemFunc = 0
                                                Do While vsFaixaAux = sp("cdFaixaSalarial").Value

                                                    If Me.chkListarCargos.Checked AndAlso hCargo <> sp("cdCargo").Value Then

                                                        hCargo = sp("cdCargo").Value

                                                        Call modSUPRINT.supMontaLinha(glfLinha, VB6Methods.Format6(sp("cdCargo").Value, "####"), 4, "D", 50)
                                                        Call modSUPRINT.supMontaLinha(glfLinha, modComum.BuscaDescricao("Cargo", CStr(sp("cdCargo").Value), "cdCargo", "dsCargo"), 30, "E", 56)
                                                        Call ImprimeLinha(0)
                                                        hTemFunc = True

                                                    End If

                                                    sp.MoveNext()
                                                    If sp.EOF Then Exit Do
                                                Loop

                                                ' If no cargo line was printed, the blank separator
                                                ' is omitted.
                                                If hTemFunc = False Then Continue Do

                                                glfLinha = ""
                                                Call ImprimeLinha(0)
                                                Continue Do


                                            End If
                                        Else

                                            ' A row of an already expanded band only marks that a
                                            ' valued band was printed before falling through to
                                            ' ImprimeLinha(-1) and the hTotal count.
                                            hFaixaValor = True

                                        End If


                                    End If
                                End If

                                ' Reached by bands without a value and by rows of an already
                                ' expanded band; bands leaving through Continue Do do not reach
                                ' this count.
                                Call ImprimeLinha(-1)

                                hTotal = hTotal + 1

                            End If

next_sp:
                            sp.MoveNext()
                        Loop

                        ' Footer: blank line, band total, blank line, valued-band total.
                        glfLinha = ""
                        Call ImprimeLinha(0)
                        glfLinha = "Total de Faixas = " & hTotal
                        Call ImprimeLinha(0)
                        glfLinha = ""
                        Call ImprimeLinha(0)
                        glfLinha = "Total de Faixas de Valor = " & hTotalValor

                        Call ImprimeLinha(0)

                        supFinalizaRelatorio()

                    End If

                End If

            End If

            ' Closing sp and dropping the temporary table also happen when there was nothing to
            ' print; the outcome of the drop is not acted on.
            sp.Close()


            Sql = "Drop Table " & glbData

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTE, glbPlataforma) Then
            End If

            ' Clears the form, restores the cursor and hides fraImprime.
            Call supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Me.fraImprime.Visible = False

        Catch e As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
