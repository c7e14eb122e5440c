' Drives a form that selects employees and pay periods, builds temporary SQL Server stored
' procedures over payroll ledger rows, splits an amount-in-words text into two fixed-width lines
' and looks up a job's occupation code or description. The methods share class-level fields such
' as glbSQL, locTpCalculo, LocnmProcedure, locTabelaWork and locVlExtenso, and pass query results
' through the shared glbSnapShot recordset. Cria_Stored_ProcedureFichaCC sets LocnmProcedure, and
' ExcluiStoredProcedure drops the procedure named from it. That field must therefore stay
' unchanged between the two calls.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Holds the end month as mmyyyy. Form_Load and cmdSeleciona_Click fill it from
    ''' dadosSelecaoFuncionario.dtAte.
    ''' </summary>
    Public WithEvents mskDtAte As ISUMask

    ''' <summary>
    ''' Clears the form and returns focus to the report code field. Any error goes to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        LimpaForm()
        supVoltaCampo(mskCdRelatorio)
        Exit Sub
        Resume Next

TrataErro:
        supTrataErro(Err(), Nothing)

    End Sub

    ''' <summary>
    ''' Turns on every optional section of the selection dialog. After the dialog closes, it enables
    ''' printing and copies the chosen range from the same dadosSelecaoFuncionario object into the
    ''' two month fields as mmyyyy.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraOpcaoLocalCCheque.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            sbbButtonBar.Buttons("Imprime").Enabled = True
            mskDataCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            mskDtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Splits locVlExtenso into locPrimeiroExtenso and locSegundoExtenso, each padded with "*" to
    ''' locTamanho characters, and breaks the text at the last space within the first locTamanho
    ''' characters. Example with locTamanho 10 and "dez reais e cinco" (17 chars): character 10 is a
    ''' space, so locCalculo stays 0. The first line is "dez reais " and the second is "e cinco***".
    ''' </summary>
    Private Sub CompletaExtenso()

        locCalculo = VB6Methods.Len6(locVlExtenso)

        If locCalculo > locTamanho Then
            locExtenso = Mid(locVlExtenso, 1, locTamanho)
            locCalculo = 0
            locI = VB6Methods.Len6(locExtenso)
            ' Counts the characters after the last space in the cut, walking backwards. If there
            ' is no space, locCalculo reaches locTamanho, the first line becomes all asterisks and
            ' the whole text starts the second line.
            While locI >= 1
                If Mid(locExtenso, locI, 1) = " " Then
                    Exit While
                End If
                locCalculo = locCalculo + 1
                locI = locI - 1
            End While

            locI = locTamanho - locCalculo
            locPrimeiroExtenso = Mid(locVlExtenso, 1, locI)
            locPrimeiroExtenso = locPrimeiroExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
            locI = locI + 1

            locCalculo = VB6Methods.Len6(locVlExtenso)
            locSegundoExtenso = locSegundoExtenso & Mid(locVlExtenso, locI, locCalculo)
            locSegundoExtenso = locSegundoExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locSegundoExtenso), "*")

        Else
            locPrimeiroExtenso = locVlExtenso
            locPrimeiroExtenso = locPrimeiroExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
            locSegundoExtenso = VB6Methods.String6(locTamanho, "*")
        End If

    End Sub

    ''' <summary>
    ''' Builds and creates a procedure that returns one employee's ledger entries for one period,
    ''' joined to the work table, item, person, branch, lotação and schedule data. It then recreates
    ''' sp_BuscaValorFichaCC. Each step exits as soon as supCreateRecordset fails, so later steps do
    ''' not run.
    ''' </summary>
    Private Sub Cria_Stored_ProcedureFichaCC()

        ' The suffix is Timer6 formatted to six digits, so runs started in different seconds get
        ' different procedure names.
        LocnmProcedure = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        glbSQL = "CREATE PROCEDURE sp_LeituraFichaCC" & LocnmProcedure

        glbSQL = glbSQL & " @parcdMatriculaFunc       INT,"
        glbSQL = glbSQL & " @parsqContratoFunc        SMALLINT,"

        glbSQL = glbSQL & " @parcdMatriculaFich       INT,"
        glbSQL = glbSQL & " @parsqContratoFich        SMALLINT,"

        glbSQL = glbSQL & " @pardtCompetencia         DATETIME,"
        glbSQL = glbSQL & " @partpCalculo             SMALLINT,"
        glbSQL = glbSQL & " @parsqHabilitacao         SMALLINT,"

        glbSQL = glbSQL & " @parcdOrganograma         SMALLINT, "
        glbSQL = glbSQL & " @parcdLotacao             VARCHAR(50)"

        glbSQL = glbSQL & " AS "
        glbSQL = glbSQL & LocSqlCampos

        glbSQL = glbSQL & locTabelaWork & ".cdEstruturaSalarial, cdLocalCCheque, cdLocalContabil,"

        glbSQL = glbSQL & locTabelaWork & ".cdGrupoFaixaSalarial, "

        glbSQL = glbSQL & " Pessoa.cdPais, Pessoa.cdUf, Pessoa.cdMunicipio,"

        glbSQL = glbSQL & " FichaFinanceira.dtCompetencia,"
        glbSQL = glbSQL & " FichaFinanceira.tpCalculo,"
        glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao,"
        glbSQL = glbSQL & " FichaFinanceira.cdVerba,"
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao,"

        glbSQL = glbSQL & " FichaFinanceira.dtPagamento, FichaFinanceira.vlMensal,"
        glbSQL = glbSQL & " FichaFinanceira.qtMensal, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlComplemento,"

        glbSQL = glbSQL & " Verba.dsAbreviada,Verba.dsVerba, Verba.tpCategoria, Verba.tpVerba, Lotacao.cdLotacao, "
        glbSQL = glbSQL & " Filial.cdLogradouro as LogradouroFilial, Filial.nrSegmento as SegmentoFilial, "

        glbSQL = glbSQL & " Filial.nrInscricao, Filial.nmFilial, Filial.nrEndereco as nrEnderecoFilial, "
        glbSQL = glbSQL & " Filial.cdMunicipio as cdCidadeFilial, dsConteudo, nrDias "

        glbSQL = glbSQL & " FROM " & locTabelaWork & ", FichaFinanceira, Verba, Pessoa, "

        glbSQL = glbSQL & " Filial, Lotacao, Escala "

        glbSQL = glbSQL & " WHERE (" & locTabelaWork & ".cdMatricula = @parcdMatriculaFunc"
        glbSQL = glbSQL & " AND  " & locTabelaWork & ".sqContrato = @parsqContratoFunc)"

        glbSQL = glbSQL & " AND (FichaFinanceira.cdMatricula = @parcdMatriculaFich"
        glbSQL = glbSQL & " AND FichaFinanceira.SqContrato = @parsqContratoFich"
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = @pardtCompetencia"
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = @partpCalculo"

        ' For calculation type 3 the @parsqHabilitacao parameter is still declared but ignored,
        ' and every sequence above zero is read.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = @parsqHabilitacao"
        Else
            glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao > 0"
        End If

        glbSQL = glbSQL & " AND FichaFinanceira.inRetificacao >= 'A')"

        glbSQL = glbSQL & " AND Escala.cdEscala = " & locTabelaWork & ".cdEscalaTrabalho"
        ' Picks the schedule row whose date is either the 1900 default or glbDtRef, preferring the
        ' later one through TOP 1 with a descending order.
        glbSQL = glbSQL & vbTab & "And (dtEscala = (SELECT Top 1 dtEscala From escala es WHERE "
        glbSQL = glbSQL & "                  es.cdEscala = " & locTabelaWork & ".cdEscalaTrabalho "
        glbSQL = glbSQL & "                 And (es.dtEscala = #01/01/1900# Or es.dtEscala = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "                 order by es.dtEscala desc) ) "

        glbSQL = glbSQL & " And ((Verba.CdVerba = FichaFinanceira.cdVerba) "
        glbSQL = glbSQL & " And (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D'"

        ' When the box is checked, items of process type 3 are added to the P, V and D categories.
        If chkImprimeFormadoras.Value = 1 Then
            glbSQL = glbSQL & "  or Verba.cdVerba in(SELECT cdVerba FROM VerbaTipoProcesso"
            glbSQL = glbSQL & "      WHERE cdTipoProcesso = 3)"
        End If

        glbSQL = glbSQL & " ))"

        glbSQL = glbSQL & " AND (Pessoa.CdPessoa = " & locTabelaWork & ".CdPessoa) "
        glbSQL = glbSQL & " AND (Filial.CdFilial = " & locTabelaWork & ".CdFilial) "

        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = @parcdOrganograma"
        glbSQL = glbSQL & " AND Lotacao.cdLotacao = @parcdLotacao)"

        ' Only entries with a positive monthly value are returned.
        glbSQL = glbSQL & " AND vlMensal > 0"

        glbSQL = glbSQL & " ORDER BY "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Verba.sqCategoria,  "
            glbSQL = glbSQL & " FichaFinanceira.cdVerba, "
            glbSQL = glbSQL & " FichaFinanceira.inRetificacao "
        Else
            glbSQL = glbSQL & " Verba.sqCategoria, "
            glbSQL = glbSQL & " FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao "
        End If


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecutaComando, glbPlataforma) Then Exit Sub


        ' This procedure has a fixed name, so an existing copy found in sysobjects is dropped
        ' before it is created again.
        glbSQL = "SELECT COUNT(*) as numero FROM sysobjects"
        glbSQL = glbSQL & " WHERE category=0 AND name ='sp_BuscaValorFichaCC'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then Exit Sub

        If glbSnapShot("Numero").Value > 0 Then
            glbSQL = "DROP Procedure sp_BuscaValorFichaCC"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecutaComando, glbPlataforma) Then Exit Sub

        End If
        glbSQL = "CREATE PROCEDURE sp_BuscaValorFichaCC"
        glbSQL = glbSQL & " @parcdMatricula    INT,"
        glbSQL = glbSQL & " @parsqContrato     SMALLINT,"
        glbSQL = glbSQL & " @pardtCompetencia  DATETIME,"
        glbSQL = glbSQL & " @partpCalculo      SMALLINT,"
        glbSQL = glbSQL & " @parsqHabilitacao  SMALLINT "
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & "    SELECT cdVerba, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal"
        glbSQL = glbSQL & "       FROM FichaFinanceira"
        glbSQL = glbSQL & "       WHERE cdMatricula = @parcdMatricula"
        glbSQL = glbSQL & "       AND sqContrato = @parsqContrato"
        glbSQL = glbSQL & "       AND dtCompetencia = @pardtCompetencia"
        glbSQL = glbSQL & "       AND (tpCalculo = @partpCalculo) "
        ' As above, type 3 skips the habilitação filter.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & "    AND (sqHabilitacao = @parsqHabilitacao)"
        End If

        glbSQL = glbSQL & "       AND cdVerba in(1155,1157)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecutaComando, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Drops the procedure created under the current LocnmProcedure. On Error Resume Next makes a
    ''' missing procedure or failed drop silent. sp_BuscaValorFichaCC is not dropped here.
    ''' </summary>
    Private Sub ExcluiStoredProcedure()

        On Error Resume Next

        ' Cria a expressão SQL para excluir a Stored Procedure.
        glbSQL = "DROP PROCEDURE sp_LeituraFichaCC" & LocnmProcedure

        'Executa a exclusão da Stored Procedure
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecutaComando, glbPlataforma) Then Exit Sub

    End Sub

    Public Sub Form_Load()
        Dim locIndice As Short
        Try

            ' Val returns 0 for an empty or non-numeric parameter, so those cases also fall back
            ' to report 108.
            If Val(glbParametro1) = 0 Then
                locCodigoRelatorio = 108
            Else
                locCodigoRelatorio = CShort(glbParametro1)
            End If

            UtilizaLogonIntranet()

            ajustaPropriedadesPadrao(MyBase.Form)


            mskDataCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            ' Adds one month to glbDtRef and subtracts one day. When glbDtRef is the first of a
            ' month, this gives that month's last day, e.g. 1 April gives 30 April.
            dadosSelecaoFuncionario.dtAte = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))
            mskDtAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mmyyyy", 0, 0)
            LimpaForm()

            ' locIndice comes back by reference with the entry to select for the current
            ' calculation type.
            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locIndice, False)
            cboTpCalculo.ListIndex = locIndice
            ' The sequence combo depends on the selected type and the competence month, so it is
            ' loaded after both are set.
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDataCompetencia.FormattedText)

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            LeInstalacaoCredito()
            AtualizaTabela()


        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the parameter table has no row or its flag equals 1. It returns False for
    ''' any other flag value, or when the query fails.
    ''' </summary>
    Public Function UtilizaLogonIntranet() As Boolean

        UtilizaLogonIntranet = False

        glbSQL = "SELECT inlogonintranet FROM ContraChequeIntranetParametro "

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpWork) Then Exit Function
        If Not snpWork.EOF Then
            If snpWork("inLogonIntranet").Value = 1 Then
                UtilizaLogonIntranet = True
            End If
        Else
            ' A missing parameter row is treated as using the intranet logon.
            UtilizaLogonIntranet = True
        End If
        snpWork.Close()

    End Function

    ''' <summary>
    ''' Marks the report as cancelled and clears the global employee number and name before the form
    ''' closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        glbRelatorioCancelado = True
        glbCdMatricula = ""
        glbnmFuncionario = ""

        On Error GoTo TrataErro

        Exit Sub

TrataErro:
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the CBO description when pImprimeDescricao is true. Otherwise it returns the group
    ''' and code joined as text, e.g. group 2 and code 5 give "25". It returns "" when the job or
    ''' its description is not found, or when a query fails. parCargo is placed directly into the
    ''' SQL text.
    ''' </summary>
    Private Function funBuscaCbo(ByVal parCargo As Object, ByVal pImprimeDescricao As Object) As String

        Dim snpCargo As DAORecordset

        funBuscaCbo = ""

        glbSQL = "SELECT cdGrupoCboCargo, CdCboCargo FROM Cargo "
        glbSQL = glbSQL & " WHERE cdCargo = " & parCargo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpCargo) Then Exit Function

        If Not snpCargo.EOF Then

            If pImprimeDescricao Then

                glbSQL = "SELECT dsCboCargo FROM CBOCargo"
                glbSQL = glbSQL & " WHERE cdGrupoCboCargo = " & snpCargo("cdGrupoCboCargo").Value & " "
                ' Val turns the stored CBO code into a number for the comparison.
                glbSQL = glbSQL & " AND CdCboCargo = " & Val(snpCargo("cdCboCargo").Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    funBuscaCbo = glbSnapShot("dsCboCargo").Value
                End If


                glbSnapShot.Close()

            Else
                funBuscaCbo = snpCargo("cdGrupoCboCargo").Value & snpCargo("cdCboCargo").Value
            End If

        End If

        snpCargo.Close()

    End Function


End Class
