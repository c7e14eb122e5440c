' Holds the handlers and helpers of a payroll report form: clearing, choosing employees, building
' and dropping a work table, editing a grid of pay items, checking pay items against a process
' type and printing level totals. The shared dadosSelecaoFuncionario object carries the selection
' options from Form_Load and cmdSeleciona_Click to the report code, and its dtAte sets the month
' shown in mskdtRef. CriaTabelaTemp and DestroiTabelaTemp both work on the table named by
' locNomeTabela, so they must use the same name. The level totals read the three LocTotalGeral
' groups after the ImprimirAtivos, ImprimirAposentados and ImprimirPensionistas calls.
Imports VBLibrary
Imports SULibrary
Imports VBRUN = VBLibrary.VBRUN
Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Button bar clear action: runs LimpaForm, then hands mskdtRef to supVoltaCampo so input
    ''' starts again at the month field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Call LimpaForm()
            Call SULibrary.modSULIB.supVoltaCampo(mskdtRef)
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the display options on the shared selection object before the selection screen opens,
    ''' so the screen shows what this report needs. The screen's choices come back through the same
    ''' object.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = 0
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

            ' The selection screen fills dadosSelecaoFuncionario, and its dtAte then drives the
            ' report month.
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            ' locData is always the first day of the chosen month. For example, a dtAte in March
            ' gives "01/03/" followed by the year, and mskdtRef gets "03" followed by the year.
            locData = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
            ' An organogram code above 100 turns the break option off, even if the user chose it
            ' on the selection screen.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then dadosSelecaoFuncionario.inopcaoQuebra = 0
            dadosSelecaoFuncionario.inAnalitico = 0
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 (ERRO_TESTE) when the steps run without an exception, and 0 only if an exception
    ''' is raised. A supCreateRecordset call that returns False does not change the result.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        Dim locSQL As String

        Const ERRO_TESTE As Short = -1

        CriaTabelaTemp = ERRO_TESTE

        Try
            locSQL = ""

            ' Platform 2 gets SQL Server DDL with VARCHAR, SMALLINT and NULL or NOT NULL columns.
            ' The other branch builds the same columns in Access/Jet syntax.
            If modSUSQL.glbPlataforma = 2 Then
                locSQL = "CREATE TABLE " & locNomeTabela & " ("
                locSQL = locSQL + "cdLotacao VARCHAR (50) NOT NULL,"            '50
                locSQL = locSQL + "cdLotacaoFunc VARCHAR (50) NULL,"            '50
                locSQL = locSQL + "cdMatricula INT NOT NULL,"                    '4
                locSQL = locSQL + "sqContrato SMALLINT NOT NULL,"                '2
                locSQL = locSQL + "cdVinculoEmpregaticio SMALLINT NULL,"        '2
                locSQL = locSQL + "dsVinculoEmpregaticio VARCHAR (30) NULL,"    '30
                locSQL = locSQL + "cdCargo SMALLINT NULL,"                        '2
                locSQL = locSQL + "dsCargo VARCHAR (30) NULL,"                    '30
                locSQL = locSQL + "cdFuncaoCargo VARCHAR (6) NULL,"            '6
                locSQL = locSQL + "cdLocal SMALLINT NULL,"
                locSQL = locSQL + "dsLocal VARCHAR (30) NULL,"
                locSQL = locSQL + "nrContaCorrente VARCHAR (12) NULL,"
                locSQL = locSQL + "dgContaCorrente VARCHAR (2) NULL,"
                locSQL = locSQL + "cdBanco SMALLINT NULL,"
                locSQL = locSQL + "dsBanco VARCHAR (30) NULL,"
                locSQL = locSQL + "nrAgencia SMALLINT NULL,"
                locSQL = locSQL + "dgAgencia VARCHAR (1) NULL,"
                locSQL = locSQL + "InPagamentoLiquido VARCHAR (16) NULL,"
                locSQL = locSQL + "cdFaixaSalarial VARCHAR (80) NOT NULL,"          '80
                locSQL = locSQL + "nmFuncionario VARCHAR (50) NOT NULL,"
                locSQL = locSQL + "cdOrganograma SMALLINT NULL,"                '2
                locSQL = locSQL + "nrNivel SMALLINT NULL,"                        '2
                locSQL = locSQL + "dtAdmissao DATETIME NULL,"
                locSQL = locSQL + "dtRescisao DATETIME NULL,"
                locSQL = locSQL + "situacaoFuncional VARCHAR (20) NOT NULL)"
            Else
                ' Jet DDL has the same column order and sizes but no NOT NULL, so required columns
                ' are only enforced on platform 2.
                locSQL = "CREATE TABLE " & locNomeTabela & " ("
                locSQL = locSQL + "cdLotacao TEXT (50),"                '50
                locSQL = locSQL + "cdLotacaoFunc TEXT (50),"                '50
                locSQL = locSQL + "cdMatricula LONG,"                    '4
                locSQL = locSQL + "sqContrato INTEGER,"
                locSQL = locSQL + "cdVinculoEmpregaticio INTEGER,"
                locSQL = locSQL + "dsVinculoEmpregaticio TEXT (30),"    '30
                locSQL = locSQL + "cdCargo INTEGER,"
                locSQL = locSQL + "dsCargo TEXT (30),"                    '30
                locSQL = locSQL + "cdFuncaoCargo TEXT (6),"            '6
                locSQL = locSQL + "cdLocal INTEGER,"
                locSQL = locSQL + "dsLocal TEXT (30),"
                locSQL = locSQL + "nrContaCorrente TEXT (12),"
                locSQL = locSQL + "dgContaCorrente TEXT (2),"
                locSQL = locSQL + "cdBanco INTEGER,"
                locSQL = locSQL + "dsBanco TEXT (30),"
                locSQL = locSQL + "nrAgencia INTEGER,"
                locSQL = locSQL + "dgAgencia TEXT (1),"
                locSQL = locSQL + "InPagamentoLiquido TEXT (16),"
                locSQL = locSQL + "cdFaixaSalarial TEXT (80),"          '80
                locSQL = locSQL + "nmFuncionario TEXT (50),"
                locSQL = locSQL + "cdOrganograma INTEGER,"
                locSQL = locSQL + "nrNivel INTEGER,"
                locSQL = locSQL + "dtAdmissao DATETIME,"
                locSQL = locSQL + "dtRescisao DATETIME,"
                locSQL = locSQL + "situacaoFuncional TEXT (20))"
            End If
            ' Only a successful create refreshes the DAO TableDefs on platform 1, so later DAO
            ' access can see the new table.
            If Not supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supTIPORECORDSET_ROZ_SQLSERVER, modSUSQL.glbPlataforma) Then
            Else
                If modSUSQL.glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

            ' Both branches key the table on cdLotacao, nmFuncionario, cdMatricula and sqContrato,
            ' in that order. Rows inserted with the same four values will clash.
            If modSUSQL.glbPlataforma = 2 Then
                locSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
                locSQL = locSQL & " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED"
                locSQL = locSQL & "    ("
                locSQL = locSQL & "       [cdLotacao],"
                locSQL = locSQL & "       [nmFuncionario],"
                locSQL = locSQL & "       [cdMatricula],"
                locSQL = locSQL & "       [sqContrato]"
                locSQL = locSQL & "    )  ON [PRIMARY]"

                If supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supTIPORECORDSET_ROZ_SQLSERVER, modSUSQL.glbPlataforma) Then
                End If
            Else

                ' WITH PRIMARY makes this the Jet primary key, matching the clustered key built on
                ' platform 2.
                locSQL = "CREATE INDEX PrimaryKey ON " & locNomeTabela & " ("
                locSQL = locSQL & " cdLotacao,"
                locSQL = locSQL & " nmFuncionario,"
                locSQL = locSQL & " cdMatricula,"
                locSQL = locSQL & " sqContrato"
                locSQL = locSQL & ") WITH PRIMARY"

                If supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supTIPORECORDSET_ROZ_SQLSERVER, modSUSQL.glbPlataforma) Then
                End If
                If modSUSQL.glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

        Catch ex As Exception
            CriaTabelaTemp = 0
        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' Drops the work table named by locNomeTabela. Whether the drop succeeds is not checked.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        ' Overwrites the shared modSULIB.glbSQL, so any statement another routine had left there
        ' is lost.
        modSULIB.glbSQL = "DROP TABLE " & locNomeTabela

        If Not supCreateRecordset(modSULIB.glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supTIPORECORDSET_ROZ_SQLSERVER, modSUSQL.glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected trgVerbas row from locVerbas, which is used from index 1 upward and
    ''' keeps index 0 unused. Nothing happens when no row is selected (RowIndex 0).
    ''' </summary>
    Private Sub excluilinha()
        Dim i As Short
        If trgVerbas.RowIndex > 0 Then
            ' Shifts later entries down by one. For example, with Rows 3 and row 2 selected, entry
            ' 3 is copied into 2, the array shrinks to 0..2 and the grid gets 2 rows.
            For i = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                locVerbas(i - 1).campo1 = locVerbas(i).campo1
                locVerbas(i - 1).campo2 = locVerbas(i).campo2
            Next i
            ReDim Preserve locVerbas(0 To UBound(locVerbas) - 1)

            ' Deleting the last remaining row would leave an empty grid, so a fresh blank row is
            ' added instead.
            If UBound(locVerbas) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgVerbas.Rows = UBound(locVerbas)
                trgVerbas.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the defaults: the main organogram and its lotação mask, the four pay item codes, the
    ''' value-type list, the reference month from glbDtRef, the eight event labels and the
    ''' calculation combos.
    ''' </summary>
    Private Sub Form_Load()

        Dim locIndice As Short

        Try

            Call ajustaPropriedadesPadrao(Me)

            lblSimulada.ForeColor = Color.Red
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
            locMascara = ProcuraMascaraLotacao(CStr(glbcdOrganogramaPrincipal))

            ' The codes come back as text and CShort turns them into numbers. A non-numeric result
            ' raises an exception, which the Catch passes to supTrataErro.
            loccdVerbaProvento = CShort(funVerbaPersonalizada("P", 155, "V"))
            loccdVerbaDesconto = CShort(funVerbaPersonalizada("P", 156, "V"))
            loccdVerbaVantagem = CShort(funVerbaPersonalizada("P", 157, "V"))
            loccdVerbaLiquido = CShort(funVerbaPersonalizada("P", 13, "V"))
            trgVerbas.ColumnButton(1) = True
            locOrdemF = 0
            cboTipoValor.AddItem("Vlr. Mensal", -1)
            cboTipoValor.AddItem("Vlr. Integral", -1)
            cboTipoValor.ListIndex = 0
            ' Matches list index 0 ("Vlr. Mensal"), which is selected just above.
            LocTipoValor = "  VlMensal"
            CarregaTipoProcesso()
            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskdtRef.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            locData = glbDtRef
            ' Index 0 is left unused, and trgDatas shows entries 1 through 8.
            ReDim LocDatas(8)
            LocDatas(1).campo1 = "Admissões"
            LocDatas(2).campo1 = "Afastamentos"
            LocDatas(3).campo1 = "Cedências"
            LocDatas(4).campo1 = "Faltas"
            LocDatas(5).campo1 = "Férias"
            LocDatas(6).campo1 = "Mov. Função"
            LocDatas(7).campo1 = "Rescisões"
            LocDatas(8).campo1 = "Transferências"
            trgDatas.Rows = 8
            trgDatas.Refresh(0)
            VB6Methods.DoEvents6()

            Call LimpaForm()

            ' Sets the organogram break to -1 before the calculation combos are loaded.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            Call cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locIndice, False)
            cboTpCalculo.ListIndex = locIndice
            ' The calculation sequences are loaded for the first day of the month typed in
            ' mskdtRef, so this must run after mskdtRef is set.
            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, "01/" & mskdtRef.FormattedText)

            dadosSelecaoFuncionario.inAnalitico = 0
            ' If a calculation type was selected, three queued Tab keystrokes move the focus
            ' forward three controls.
            If cboTpCalculo.ListIndex <> -1 Then
                modRotinas.SendKeys("{Tab}", False)
                modRotinas.SendKeys("{Tab}", False)
                modRotinas.SendKeys("{Tab}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when VerbaTipoProcesso has at least one row for the process type, and 0 when it
    ''' has none or the query could not be opened. A PcdVerba of zero or less drops the pay item
    ''' filter, so any pay item of that type counts.
    ''' </summary>
    Private Function funProcuraTipoProcesso(ByVal PcdVerba As Short, ByVal PTipoProcesso As Short) As Short
        Dim locSQL As String
        Dim snpVerba As DAORecordset

        funProcuraTipoProcesso = 0
        locSQL = "SELECT * FROM VerbaTipoProcesso WHERE cdTipoProcesso = " & PTipoProcesso
        If PcdVerba > 0 Then
            locSQL = locSQL & " AND cdVerba = " & PcdVerba
        End If
        If Not modSUSQL.supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTIPORECORDSET_SNP, modSUSQL.glbPlataforma, snpVerba) Then
        Else
            If snpVerba.EOF Then
                funProcuraTipoProcesso = 0
            Else
                funProcuraTipoProcesso = -1
            End If
            ' The recordset is closed only on the success path. The failure path never opened one.
            snpVerba.Close()
        End If

    End Function

    Private Sub ImprimeLinhaDetalhe(ByRef pLinha As String, ByVal PParametro As String)
        Call supImprimeLinha(pLinha, PParametro)
    End Sub

    ''' <summary>
    ''' Prints the ATIVOS, INATIVOS and GERAL total lines for one organogram level, plus the
    ''' per-group output from the three Imprimir calls.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        ' Levels deeper than the chosen totalization level print nothing.
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
        ' A level whose counters and values are all zero is skipped, so empty groups produce no
        ' total block.
        If locTabNiveis(Nivel).reglidos = 0 And locTabNiveis(Nivel).qtde1 = 0 And locTabNiveis(Nivel).valor1 = 0 And locTabNiveis(Nivel).valor2 = 0 And locTabNiveis(Nivel).valor3 = 0 And locTabNiveis(Nivel).valor4 = 0 Then Exit Sub
        ' Requests a page break when the current break record's level is at or above the
        ' page-break level and no page break has been done yet.
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then locSaltarDePagina = True
        ' Each group's fields are reset to "0" rather than left empty, because CDbl below would
        ' fail on an empty string while "0" adds nothing.
        LocTotalGeralAt.campo1 = "0"
        LocTotalGeralAt.campo2 = "0"
        LocTotalGeralAt.campo3 = "0"
        LocTotalGeralAt.campo4 = "0"
        LocTotalGeralAt.campo5 = "0"
        LocTotalGeralAp.campo1 = "0"
        LocTotalGeralAp.campo2 = "0"
        LocTotalGeralAp.campo3 = "0"
        LocTotalGeralAp.campo4 = "0"
        LocTotalGeralAp.campo5 = "0"
        LocTotalGeralPe.campo1 = "0"
        LocTotalGeralPe.campo2 = "0"
        LocTotalGeralPe.campo3 = "0"
        LocTotalGeralPe.campo4 = "0"
        LocTotalGeralPe.campo5 = "0"

        Call ImprimirAtivos(Nivel)
        Call ImprimirAposentados(Nivel)
        Call ImprimirPensionistas(Nivel)

        ' The 132-character dashed separator is printed only when chkFormadora is unchecked.
        If chkFormadora.Value <> VBRUN.CheckBoxConstants.vbChecked Then
            Call supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "E", 1)
            Call ImprimeLinhaDetalhe(locLinha, "")
        End If

        ' A total line prints only if column 3 or column 5 is positive. Columns 2 and 4 appear at
        ' positions 44 and 106 only when chkListarComplemento is checked.
        If Val(LocTotalGeralAt.campo3) > 0 Or Val(LocTotalGeralAt.campo5) > 0 Then
            Call supMontaLinha(locLinha, "TOTAL ATIVOS (" & LocTotalGeralAt.campo1 & "):", 22, "D", 21)
            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(LocTotalGeralAt.campo2, "###,##0.00", 0, 0), 13, "D", 44)
                Call supMontaLinha(locLinha, VB6Methods.Format6(LocTotalGeralAt.campo4, "###,##0.00", 0, 0), 13, "D", 106)
            End If
            Call supMontaLinha(locLinha, VB6Methods.Format6(LocTotalGeralAt.campo3, "###,##0.00", 0, 0), 13, "D", 58)
            Call supMontaLinha(locLinha, VB6Methods.Format6(LocTotalGeralAt.campo5, "###,##0.00", 0, 0), 13, "D", 120)
            Call ImprimeLinhaDetalhe(locLinha, "")
        End If

        If Val(LocTotalGeralAp.campo3) > 0 Or Val(LocTotalGeralAp.campo5) > 0 Or Val(LocTotalGeralPe.campo3) > 0 Or Val(LocTotalGeralPe.campo5) > 0 Then
            ' Because + binds tighter than &, the counts are added before they are joined into the
            ' text. For example, Ap "2" and Pe "1" print "TOTAL INATIVOS (3):".
            Call supMontaLinha(locLinha, "TOTAL INATIVOS (" & Val(LocTotalGeralAp.campo1) + Val(LocTotalGeralPe.campo1) & "):", 22, "D", 21)
            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAp.campo2) + CDbl(LocTotalGeralPe.campo2), "###,##0.00", 0, 0), 13, "D", 44)
                Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAp.campo4) + CDbl(LocTotalGeralPe.campo4), "###,##0.00", 0, 0), 13, "D", 106)
            End If
            Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAp.campo3) + CDbl(LocTotalGeralPe.campo3), "###,##0.00", 0, 0), 13, "D", 58)
            Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAp.campo5) + CDbl(LocTotalGeralPe.campo5), "###,##0.00", 0, 0), 13, "D", 120)
            Call ImprimeLinhaDetalhe(locLinha, "")
        End If

        ' The grand total adds all three groups and prints when any of them has a positive column
        ' 3 or 5. For example, counts 3, 2 and 1 give "TOTAL GERAL (6):".
        If Val(LocTotalGeralAt.campo3) > 0 Or Val(LocTotalGeralAt.campo5) > 0 Or Val(LocTotalGeralAp.campo3) > 0 Or Val(LocTotalGeralAp.campo5) > 0 Or Val(LocTotalGeralPe.campo3) > 0 Or Val(LocTotalGeralPe.campo5) > 0 Then
            Call supMontaLinha(locLinha, "TOTAL GERAL (" & Val(LocTotalGeralAt.campo1) + Val(LocTotalGeralAp.campo1) + Val(LocTotalGeralPe.campo1) & "):", 22, "D", 21)
            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAt.campo2) + CDbl(LocTotalGeralAp.campo2) + CDbl(LocTotalGeralPe.campo2), "###,##0.00", 0, 0), 13, "D", 44)
                Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAt.campo4) + CDbl(LocTotalGeralAp.campo4) + CDbl(LocTotalGeralPe.campo4), "###,##0.00", 0, 0), 13, "D", 106)
            End If
            Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAt.campo3) + CDbl(LocTotalGeralAp.campo3) + CDbl(LocTotalGeralPe.campo3), "###,##0.00", 0, 0), 13, "D", 58)
            Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(LocTotalGeralAt.campo5) + CDbl(LocTotalGeralAp.campo5) + CDbl(LocTotalGeralPe.campo5), "###,##0.00", 0, 0), 13, "D", 120)
            Call ImprimeLinhaDetalhe(locLinha, "")
        End If

        ' inAnalitico 0 makes Not return True, so the summary branch runs. It adds one more line
        ' when the level is within the totalization depth, and analytic mode always adds one.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                Call ImprimeLinhaDetalhe(locLinha, "")
            End If
        Else
            Call ImprimeLinhaDetalhe(locLinha, "")
        End If

    End Sub

End Class
